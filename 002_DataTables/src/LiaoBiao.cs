/*
 * Two serializable data holders. LiaoBiao groups a DataTable with string flags, a row counter, an
 * int list and a Hashtable, and can make a shallow copy of itself. E_Table keeps per-table
 * settings in private fields, each exposed through a pass-through property that XmlElement maps to
 * an element with the field's own name. XmlSerializeTable writes one instance to a file and
 * XmlDeserializeTable reads it back, so the element names are the contract between saved files and
 * this code.
 */
using Ediagram;
using System;
using System.Collections.Generic;
using System.Collections;
using System.Windows.Forms;
using System.Xml.Serialization;
using System.Data;
using System.Dynamic;
using Publics;

namespace DataTables
{
    [Serializable]
    public class LiaoBiao 
    {
        /// <summary>
        /// Holds the table itself; Clone copies only this reference, so the clone and the original
        /// edit the same rows.
        /// </summary>
        public DataTable dataTable;
        public string name;
        public string number;
        /// <summary>
        /// Starts at 0 in every new instance and is copied by value in Clone, so changing it on a
        /// clone leaves the original unchanged.
        /// </summary>
        public int pm_row=0;
        public string kzdj = "是";
        public string tqd = "是";
        public string mgcs;
        public string fmbz;
        public string wtbb = "";
        /// <summary>
        /// Both collections stay null until assigned, and a clone shares the same list and
        /// Hashtable instances as its source.
        /// </summary>
        public List<int> ysbj;
        public Hashtable hasT;


        public Object Clone()
        {
            // MemberwiseClone copies each field as it stands, so strings and pm_row are
            // independent while dataTable, ysbj and hasT remain shared.
            return this.MemberwiseClone();
        }

    }

    [Serializable]
    [XmlRoot("E_Table")]
    public class E_Table
    {
        /// <summary>
        /// Defaults to an empty string so that serialization still writes a v element when nothing
        /// has set it.
        /// </summary>
        private string v = "";
        /// <summary>
        /// 表名
        /// </summary>
        private string biaoming = "";
        /// <summary>
        /// 表编号
        /// </summary>
        private string bianhao = "";
        /// <summary>
        /// 是否无当前表的相同记录。
        /// </summary>
        private string xiangtong = "是";
        /// <summary>
        /// 是否至少打印过一次。
        /// </summary>
        private string yidayin = "否";
        /// <summary>
        /// 是否已经上穿至数据库
        /// </summary>
        private Boolean yishangchuan = false;
        /// <summary>
        /// 当前表锁定状态。
        /// </summary>
        private Boolean locks = false;

        /// <summary>
        /// 首行序列号存储，当前表的起始记录号，或起始行号。
        /// </summary>
        private int shouhang = 0;


        /// <summary>
        /// 当前表数据测点单位，为当前表所有列的测点单位。
        /// </summary>
        private string lb_cddw = "压缩系数";
        /// <summary>
        /// 筛选测点前缀常量
        /// </summary>
        private int lb_jtcdqz = 10;
        /// <summary>
        /// 保存列表框中数据行所需的测点数量。静态测点大于或等于这个数量的数据行显示在列表框中。
        /// </summary>
        private int lb_xlcdqz = 10;
        /// <summary>
        /// 当前表的试验名称，做为当前表类型。
        /// </summary>
        private string dengji = "固结试验试验记录表";
        /// <summary>
        /// These four names are serialized like every other property, so a loaded file replaces
        /// these initial values with whatever it stored.
        /// </summary>
        private string qiangdu = "三轴压缩试验记录表";
        private string maogu = "渗透试验记录表";
        private string gujin = "固结快剪试验记录表";
        private string yanshenlv = "延伸率试验记录表";
        /// <summary>
        /// 当前表的备注
        /// </summary>
        private string fmbz = "";
        /// <summary>
        /// 当前表的试验日期
        /// </summary>
        private string rq = "";
        /// <summary>
        /// 当前表的流量刻度值，例压杆每格代表的流量。
        /// </summary>
        private string llzl = "";
        /// <summary>
        /// 试验样号，土筒号
        /// </summary>
        private string bh = "";
        /// <summary>
        /// 总盒数，荷重盘数
        /// </summary>
        private string tx = "";
        /// <summary>
        /// 备用
        /// </summary>
        private string biao = "";

        /// <summary>
        /// XmlSerializer runs the parameterless constructor first, so any element missing from a
        /// file keeps its field initializer value. Changing an XmlElement name stops existing files
        /// from filling that property.
        /// </summary>
        [XmlElement("v")]
        public string V
        {
          get { return v; }
          set { v = value; }
        }
        [XmlElement("biaoming")]
        public string Biaoming
        {
            get { return biaoming; }
            set { biaoming = value; }
        }
        [XmlElement("bianhao")]
        public string Bianhao
        {
            get { return bianhao; }
            set { bianhao = value; }
        }
        [XmlElement("xiangtong")]
        public string Xiangtong
        {
            get { return xiangtong; }
            set { xiangtong = value; }
        }
        [XmlElement("yidayin")]
        public string Yidayin
        {
            get { return yidayin; }
            set { yidayin = value; }
        }
        [XmlElement("yishangchuan")]
        public Boolean Yishangchuan
        {
            get { return yishangchuan; }
            set { yishangchuan = value; }
        }
        [XmlElement("locks")]
        public Boolean Locks
        {
            get { return locks; }
            set { locks = value; }
        }
        [XmlElement("shouhang")]
        public int Shouhang
        {
            get { return shouhang; }
            set { shouhang = value; }
        }
        [XmlElement("lb_cddw")]
        public string Lb_cddw
        {
            get { return lb_cddw; }
            set { lb_cddw = value; }
        }
        [XmlElement("lb_jtcdqz")]
        public int Lb_jtcdqz
        {
            get { return lb_jtcdqz; }
            set { lb_jtcdqz = value; }
        }
        [XmlElement("lb_xlcdqz")]
        public int Lb_xlcdqz
        {
            get { return lb_xlcdqz; }
            set { lb_xlcdqz = value; }
        }
        [XmlElement("dengji")]
        public string Dengji
        {
            get { return dengji; }
            set { dengji = value; }
        }
        [XmlElement("qiangdu")]
        public string Qiangdu
        {
            get { return qiangdu; }
            set { qiangdu = value; }
        }
        [XmlElement("maogu")]
        public string Maogu
        {
            get { return maogu; }
            set { maogu = value; }
        }
        [XmlElement("gujin")]
        public string Gujin
        {
            get { return gujin; }
            set { gujin = value; }
        }
        [XmlElement("yanshenlv")]
        public string Yanshenlv
        {
            get { return yanshenlv; }
            set { yanshenlv = value; }
        }
        [XmlElement("fmbz")]
        public string Fmbz
        {
            get { return fmbz; }
            set { fmbz = value; }
        }
        [XmlElement("rq")]
        public string Rq
        {
            get { return rq; }
            set { rq = value; }
        }
        [XmlElement("llzl")]
        public string Llzl
        {
            get { return llzl; }
            set { llzl = value; }
        }
        [XmlElement("bh")]
        public string BH
        {
            get { return bh; }
            set { bh = value; }
        }
        [XmlElement("tx")]
        public string TX
        {
            get { return tx; }
            set { tx = value; }
        }
        [XmlElement("biao")]
        public string Biao
        {
            get { return biao; }
            set { biao = value; }
        }
        /// <summary>
        /// 标签号（模板表），旧版二进制文件中没有
        /// </summary>
        [System.Runtime.Serialization.OptionalField]
        private string bqh = "";
        /// <summary>
        /// With OptionalField, binary data that lacks bqh still loads. Binary deserialization does
        /// not run field initializers, so bqh is then null rather than "". XML loading still starts
        /// it at "".
        /// </summary>
        [XmlElement("bqh")]
        public string BQH
        {
            get { return bqh; }
            set { bqh = value; }
        }

        /// <summary>
        /// 不是XML的文件抛XmlException
        /// </summary>
        public E_Table XmlDeserializeTable(string path)
        {
            // Disposing the reader in using closes the file even when Deserialize throws.
            using (System.Xml.XmlReader xr = System.Xml.XmlReader.Create(path))
            {
                // The method does not use this instance; it builds and returns a new E_Table from
                // the file.
                XmlSerializer xs = new XmlSerializer(typeof(E_Table));
                // Skips the declaration, comments and whitespace so the reader sits on the root
                // element. If that root is not E_Table, Deserialize throws
                // InvalidOperationException.
                xr.MoveToContent();
                return (E_Table)xs.Deserialize(xr);
            }
        }

        public bool XmlSerializeTable(string path, E_Table t)
        {
            try
            {
                // FileMode.Create makes a new file or truncates an existing one, so a successful
                // save fully replaces the previous contents.
                using (System.IO.FileStream fs = new System.IO.FileStream(path, System.IO.FileMode.Create))
                {
                    new XmlSerializer(typeof(E_Table)).Serialize(fs, t);
                }
                // Reached only after the using block has flushed and closed the stream, so true
                // means the complete document was written.
                return true;
            }
            catch (Exception e)
            {
                // Every failure, including a bad path, denied access or a serialization error, is
                // shown to the user and reported to the caller only as false.
                MessageBox.Show(e.Message);
                return false;
            }
        }


    }
}
