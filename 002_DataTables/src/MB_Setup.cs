/*
 * Holds template-table display settings. The per-file options are instance fields, which
 * XmlSerialize writes as the named XML elements. The display scale, column-width list and version
 * text are static, so they are not part of that XML. The column widths can travel in the file as
 * the JSON text in Lb_lk_str.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using System.Xml.Serialization;
using Publics;

namespace DataTables
{
    /// <summary>
    /// 模板表（MoBan）的设置，存为StartupPath\MB_Setup.xml
    /// </summary>
    [Serializable]
    [XmlRoot("MB_Setup")]
    public class MB_Setup
    {
        /// <summary>
        /// 显示比例，与系统的一致
        /// </summary>
        public static float xtxsbl { get { return EssInfo.xtxsbl; } }
        /// <summary>
        /// 列宽（比例1时），null时用默认列宽
        /// </summary>
        public static List<int> Lb_lk;
        public static string banbenhao = "";

        [XmlElement("hxdy")]
        public bool Hxdy = false;            //横向打印，列宽加大
        [XmlElement("hsx_tpdq")]
        public string Hsx_tpdq = "※";        //图片对齐：※居中 ●靠左 ■靠右，后跟偏移
        [XmlElement("hsx_ztdx")]
        public int Hsx_ztdx = 14;            //合并行字号
        [XmlElement("lb_bjys")]
        public string Lb_bjys = "#FFFFC0";   //成组行背景色
        [XmlElement("lb_lk_str")]
        public string Lb_lk_str;             //Lb_lk的Json

        public void XmlSerialize(string path, MB_Setup setup)
        {
            try
            {
                // FileMode.Create truncates any existing file, so the file holds only the settings
                // just written.
                using (FileStream stream = new FileStream(path, FileMode.Create))
                {
                    new XmlSerializer(typeof(MB_Setup)).Serialize(stream, setup);
                }
            }
            catch (Exception e)
            {
                // Failures are shown in a message box and not rethrown, so the caller gets no sign
                // that the write failed.
                MessageBox.Show(e.Message);
            }
        }
    }
}
