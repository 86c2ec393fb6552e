/*
 * Builds SVG markup from encoded drawing strings, and loads and saves the grid's table data
 * together with its settings. Transfer turns "|||"-separated path segments and "|"-separated
 * labels into path and text elements and ends the string with a closing </svg> tag. OpenTable
 * reads an E_Table from "<path>table". It falls back to OpenTable_y or to a backup copy, then
 * pushes the fields into the form's text boxes, t_setup, TableSetup statics and the grid.
 * SaveDataGridView and SS_Save work the other way: they gather grid JSON and settings into an
 * E_Table, pass "<path>_y" to XmlSerializeTable and, on success, move that file to "_y.old".
 * OpenTable calls SaveDataGridView to rewrite tables that were read through OpenTable_y.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.IO;
using System.Runtime.CompilerServices;
using System.Runtime.Serialization;
using System.Text.RegularExpressions;
using System.Xml.Serialization;
using System.Drawing;
using System.Web;
using System.Web.Script.Serialization;

namespace DataTables
{
    public partial class MingXiBiao : E_dgv
    {
        /// <summary>
        /// 剪图转图片字符串
        /// </summary>
        /// <param name="jiantu_zb">剪图字符串</param>
        /// <param name="wenzi_zb">文字坐标</param>
        /// <param name="wenzi">文字内容</param>
        /// <param name="jisuangongshi">计算公式</param>
        /// <param name="shuoming">说明</param>
        /// <returns></returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public string Transfer(string jiantu_zb, string wenzi_zb, string wenzi, string jisuangongshi, string shuoming, int diaHeight = 45)
        {
            // The result starts with the first shape and ends with a closing </svg> tag; no
            // opening svg tag is added here.
            string building = "";
            // This fixed outline path is emitted on every call, whatever the inputs.
            building += "<path fill=\"none\" stroke=\"#000000\" stroke-width=\"1\" stroke-miterlimit=\"10\" d=\"M25.5,0 25.5,45.8 5.5,54.5 5.5,89.5 10.5,94.5\"/>\n";
            building += "<text text-anchor=\"middle\" class=\"st0 st2 st3\" x=\"3%\" y=\"50%\">(" + jisuangongshi + ")</text>\n";
            building += "<text text-anchor=\"middle\" class=\"st0 st2\" x=\"90%\" y=\"35%\">";
            building += shuoming + "</text>\n";
            // With the default diaHeight of 45 nothing is written; any other value appends the
            // height attribute text right after the shuoming text element.
            if (diaHeight != 45)//剪图改高度
            {
                building += "height=\"" + diaHeight + "\"";
            }
            // Empty pieces are dropped, so leading, trailing or doubled "|||" separators produce
            // no empty path, and an empty jiantu_zb produces no paths at all.
            string[] jt_lun = jiantu_zb.Split(new string[] { "|||" }, StringSplitOptions.RemoveEmptyEntries);
            for (int n = 0; n < jt_lun.Length; n++)
            {
                string lun = jt_lun[n];
                string str = "<path fill=\"none\" stroke=\"#272293\" stroke-linecap=\"round\" stroke-miterlimit=\"10\" d=\"";
                string str_zb = "";
                string str_end = "\"/>\n";
                bool normal_jt = false;
                bool elliptical_jt = false;
                // Contains checks the whole segment, and the branches are tried in order a, b,
                // then c to f, so a segment holding both "a" and "c" takes the width-10 branch.
                // Segments with none of the lowercase letters a to f fall to the width-4 "normal"
                // branch.
                if (lun.Contains("a"))
                {
                    str += "stroke-width=\"10\" ";
                }
                else if (lun.Contains("b"))
                {
                    str += "stroke-width=\"8\" ";
                }
                else if (lun.Contains("c") || lun.Contains("d") || lun.Contains("e") || lun.Contains("f"))
                {
                    str += "stroke-width=\"6\" ";
                    elliptical_jt = true;
                    // The first character is skipped as the letter, and the rest must hold four
                    // "#"-separated integers. int.Parse throws on non-numeric text, and fewer than
                    // four parts throws an index error; neither is caught inside Transfer.
                    string[] jt_buf = lun.Substring(1).Split(
                                        new string[] { "#" }, StringSplitOptions.RemoveEmptyEntries);
                    int qx = int.Parse(jt_buf[0]);
                    int qy_top = int.Parse(jt_buf[1]);
                    int jxX = int.Parse(jt_buf[2]);
                    int qy = int.Parse(jt_buf[3]);
                    // Each letter draws three points through the box midpoints, using integer
                    // division. For "c10#0#30#20" (qx=10, qy_top=0, jxX=30, qy=20) this gives
                    // "10,10 20,20 30,10".
                    if (lun.Contains("c"))
                    {
                        str_zb += qx + "," + ((qy_top + qy) / 2) + " ";
                        str_zb += ((qx + jxX) / 2) + "," + qy + " ";
                        str_zb += jxX + "," + ((qy_top + qy) / 2);
                    }
                    else if (lun.Contains("d"))
                    {
                        // With the same numbers, "d" gives "20,20 10,10 20,0": bottom middle, left
                        // middle, top middle.
                        str_zb += ((qx + jxX) / 2) + "," + qy + " ";
                        str_zb += qx + "," + ((qy_top + qy) / 2) + " ";
                        str_zb += ((qx + jxX) / 2) + "," + qy_top;
                    }
                    else if (lun.Contains("e"))
                    {
                        // With the same numbers, "e" gives "10,10 20,0 30,10", an arch through the
                        // top middle.
                        str_zb += qx + "," + ((qy_top + qy) / 2) + " ";
                        str_zb += ((qx + jxX) / 2) + "," + qy_top + " ";
                        str_zb += jxX + "," + ((qy_top + qy) / 2);
                    }
                    else if (lun.Contains("f"))
                    {
                        // With the same numbers, "f" gives "20,20 30,10 20,0", through the right
                        // middle.
                        str_zb += ((qx + jxX) / 2) + "," + qy + " ";
                        str_zb += jxX + "," + ((qy_top + qy) / 2) + " ";
                        str_zb += ((qx + jxX) / 2) + "," + qy_top;
                    }
                }
                else
                {
                    str += "stroke-width=\"4\" ";
                    normal_jt = true;
                }
                // buf is split for every segment but used only when the segment is not one of c to
                // f. Segments with "a" or "b" lose their first character; normal segments are
                // split whole.
                string[] buf;
                if (normal_jt)
                {
                    buf = lun.Split(new string[] { "#" }, StringSplitOptions.RemoveEmptyEntries);
                }
                else
                {
                    buf = lun.Substring(1).Split(new string[] { "#" }, StringSplitOptions.RemoveEmptyEntries);
                }
                if (!elliptical_jt)
                {
                    // The "#" separators become spaces, so "a1,2#3,4" yields the coordinate list
                    // "1,2 3,4".
                    str_zb += string.Join(" ", buf);
                }
                building += str + str_zb + str_end;
            }

            //字母数量
            string regex = @"[a-zA-Z]";
            // Counts ASCII letters in jisuangongshi one character at a time. For example, "a*b+2"
            // gives 2, so the first two labels get superscript numbering.
            int length_zm = 0;//jisuangongshi
            for (int i = 0; i < jisuangongshi.Length; i++)
            {
                string asd = jisuangongshi.Substring(i, 1);
                if (Regex.IsMatch(asd, regex)) length_zm++;
            }
            //文字
            string[] wenzi_buf = wenzi.Split(new string[] { "|" }, StringSplitOptions.RemoveEmptyEntries);
            string[] wenzi_zb_buf = wenzi_zb.Split(new string[] { "|", " " }, StringSplitOptions.RemoveEmptyEntries);
            for (int i = 0; i < wenzi_buf.Length; i++)
            {
                string bu = "<text  class=\"st2 st3\">";
                string zb = "<tspan x=\"";
                string str = "\" ></tspan>";
                // Labels whose index is below the letter count get a raised tspan numbered i+1 at
                // 80% size. For example, with wenzi "x|y|z" and two letters, x and y are numbered
                // 1 and 2, and z is plain.
                if (i < length_zm)
                {
                    bu += "<tspan baseline-shift=\"super\" ><tspan dy=\"-0.5em\"  class=\"st2 st3\" >";
                    str = str + "<tspan font-size=\"80%\">" + (i + 1) + "</tspan></tspan>";
                    str = str + "<tspan>" + wenzi_buf[i] + " </tspan></tspan></text>";
                }
                else
                {
                    bu += "<tspan>";
                    str = str + "<tspan class=\" st3\">" + wenzi_buf[i] + " </tspan></tspan></text>";
                }
                zb = zb + wenzi_zb_buf[i * 2] + "\" y=\"" + wenzi_zb_buf[i * 2 + 1];

                building += bu + zb + str;
            }
            building += "</svg>";

            return building;
        }

        /// <summary>
        /// 打开明细表
        /// </summary>
        /// <param name="dgv"></param>
        /// <param name="path"></param>
        /// <param name="leixing"></param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public E_Table OpenTable(DataGridView dgv, string path, string leixing = "明细表")
        {
            // et stays null when the table file is missing or unreadable, and it is set back to
            // null for near-empty tables whose 明细表 file exceeds 300 bytes.
            E_Table et = null;
            try
            {
                // Marks a table read through OpenTable_y. It later makes the grid load with the
                // flag false, skips the backup copy and triggers a resave in the current format.
                bool newProjectTable = false;
                if (File.Exists(path + "table"))
                {
                    try
                    {
                        try
                        {
                            // Every exception from this call lands in the inner catch. The outer
                            // catch only sees exceptions thrown from inside that catch, such as a
                            // failure in OpenTable_y.
                            et = XmlDeserializeTable(path + "table");
                        }
                        catch (Exception e)
                        {
                            if (e is InvalidDataException || e is System.Xml.XmlException)
                            {
                                et = OpenTable_y(path + "table");//兼容旧版
                                if (et != null) newProjectTable = true;
                            }
                            else
                            {
                                MessageBox.Show(e.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                            }
                        }
                    }
                    catch (Exception e)
                    {
                        // The backup is offered only for a SerializationException when the 明细表
                        // backup exists. On Yes, a successful read replaces the table file with
                        // the backup. The delete comes first because File.Copy without overwrite
                        // throws on an existing target.
                        if (e is SerializationException && File.Exists(path + "\\明细表"))
                        {
                            DialogResult result = MessageBox.Show("明细表文件读取失败，是否恢复备份？", "提示", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk);
                            if (result == DialogResult.Yes)
                            {
                                et = XmlDeserializeTable(path + "\\明细表");
                                if (et != null)
                                {
                                    File.Delete(path + "table");
                                    File.Copy(path + "\\明细表", path + "table");
                                }
                            }
                        }
                        else
                        {
                            MessageBox.Show(e.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                        }
                    }
                }

                if (et != null)
                {
                    // Biao is treated as content only when its text is longer than 3 characters;
                    // otherwise the else branch below checks the backup file size.
                    int dgvRowCountMax = Math.Max(et.Biao.Length, 3);
                    if (dgvRowCountMax > 3)
                    {
                        // Existing rows are cleared only when the grid has more than one row.
                        if (dgv.RowCount > 1)
                        {
                            dgv.Rows.Clear();
                        }

                        bool_up = false;// 表格方向
                        // The header text boxes, the lock and TableSetup.tx are loaded only for
                        // the default leixing; other types keep the form's current values.
                        if (leixing == "明细表")
                        {
                            // 表列表其他属性 编号，相同次数，已打印
                            textBox_ldbh.Text = et.Bianhao;
                            textBox_xtcs.Text = et.Xiangtong ?? "";
                            textBox_ydy.Text = et.Yidayin ?? "";
                            checkBox_lock.Checked = et.Locks;
                            TableSetup.tx = et.TX;
                            if (button_remind != null)
                            {
                                // The remind button turns red when tx has two or more characters
                                // and gray otherwise. The null check allows forms without that
                                // button.
                                if (TableSetup.tx.Length < 2) button_remind.ForeColor = Color.Gray;
                                else button_remind.ForeColor = Color.Red;
                            }
                        }
                        // 表单位
                        if (t_setup.Szsdklbgb)
                        {
                            t_setup.Lb_cddw = et.Lb_cddw;
                            t_setup.Lb_jtcdqz = et.Lb_jtcdqz;
                            t_setup.Lb_xlcdqz = et.Lb_xlcdqz;
                            // Llzl holds a JSON list of string arrays. The length limit is raised
                            // to int.MaxValue so long strings are not rejected by
                            // JavaScriptSerializer's default maximum, and an empty Llzl skips this
                            // step.
                            if (et.Llzl != "")
                            {
                                t_setup.Llzl = et.Llzl;
                                JavaScriptSerializer jsUtil = new JavaScriptSerializer();
                                jsUtil.MaxJsonLength = int.MaxValue;
                                List<string[]> llList = jsUtil.Deserialize<List<string[]>>(t_setup.Llzl);
                                t_setup.gangjinzhongliang(t_setup, llList);
                            }

                        }

                        // The arguments are picked from the unit string: 10 for "英制" and otherwise
                        // 1, and true only for "米制".
                        Ediagram.List_diagram.SetDanwei(t_setup.Lb_cddw == "英制" ? 10 : 1, t_setup.Lb_jtcdqz, t_setup.Lb_cddw == "米制" ? true : false);

                        dgv.Columns["btn_tinggao"].HeaderText = "钉钉次数\r\n" + t_setup.Lb_cddw + "短肋钉展开长";//表头单位

                        JsonToDataGridView_mxb(dgv, et.Biao, !newProjectTable);
                        // When the saved unit differs from the current one, rows 0 through
                        // RowCount-2 are recomputed, which leaves out the last row.
                        if (et.Lb_cddw != t_setup.Lb_cddw) Length_WeightCompute(dgv, 0, dgv.RowCount - 2);

                        //表格旧文件滚动位置
                        dgv.FirstDisplayedScrollingRowIndex = Math.Min(et.Shouhang, dgv.RowCount - 1);

                        // For current-format tables with more than two rows, the file just loaded
                        // is copied to the 明细表 backup. The old backup is deleted first because
                        // File.Copy will not overwrite.
                        if (!newProjectTable)
                        {
                            if (dgv.RowCount > 2)
                            {
                                if (File.Exists(path + "\\明细表"))
                                {
                                    File.Delete(path + "\\明细表");
                                }
                                File.Copy(path + "table", path + "\\明细表");
                            }
                        }
                        else
                        {
                            // StartupPath is stripped because SaveDataGridView prepends it again.
                            // The empty bc_bf makes this a normal save over the "_y" path.
                            SaveDataGridView(dgv, path.Replace(Application.StartupPath + "\\", ""), "");
                            MessageBox.Show("发现旧版本工程，已更新", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                        }
                    }
                    else
                    {
                        //文件大于300字节，提示文件被破坏
                        FileInfo f = new FileInfo(path + "明细表");
                        // f.Length throws if that file does not exist, and the outer catch then
                        // shows the message.
                        if (f.Length > 300)
                        {
                            // Only the message differs: text of exactly 3 characters versus
                            // shorter. Both cases return null.
                            if (et.Biao.Length == 3)
                            {
                                MessageBox.Show("检测到本工程项目存在明细表，但其它版本图纸下载器无法读取",
                                    "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                            }
                            else
                            {
                                MessageBox.Show("检测到本工程项目存在明细表，但旧的图纸下载器无法读取此明细表",
                                    "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);

                            }
                            et = null;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // et is returned as it stood when the exception occurred, so it may be non-null.
                MessageBox.Show(ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }

            return et;
        }

        /// <summary>
        /// 软件关闭保存表
        /// </summary>
        /// <param name="dgv"></param>
        /// <param name="bianhao"></param>
        /// <param name="path"></param>
        /// <param name="fileName"></param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void SS_Save(DataGridView dgv, string bianhao, string path, string fileName)
        {
            try
            {
                // Unlike SaveDataGridView, this leaves V, Xiangtong, Yidayin, Locks, Rq, BH, TX
                // and Yishangchuan unset on the saved table.
                E_Table ttt = new E_Table();
                ttt.Biao = E_dgv.DataGridViewToJson_mxb(dgv);
                ttt.Biaoming = fileName;
                ttt.Bianhao = bianhao;
                ttt.Shouhang = dgv.FirstDisplayedScrollingRowIndex;
                ttt.Dengji = t_setup.Kzdj;
                ttt.Qiangdu = t_setup.Tqd;
                ttt.Maogu = t_setup.Mgcs;
                ttt.Lb_cddw = t_setup.Lb_cddw;
                ttt.Lb_jtcdqz = t_setup.Lb_jtcdqz;
                ttt.Lb_xlcdqz = t_setup.Lb_xlcdqz;
                ttt.Gujin = t_setup.Gujin;
                ttt.Yanshenlv = t_setup.Yanshenlv;
                ttt.Fmbz = t_setup.Lb_fmbz;
                ttt.Llzl = t_setup.Llzl;
                // path and fileName are joined without a separator, so path must already end with
                // one.
                string soucePath = path + fileName;
                // On success the new file replaces any previous "_y.old". The old one is deleted
                // first because File.Move throws when the target exists, so only "_y.old" remains
                // afterwards.
                if (XmlSerializeTable(soucePath + "_y", ttt))
                {
                    if (File.Exists(soucePath + "_y.old"))
                    {
                        File.Delete(soucePath + "_y.old");
                    }
                    File.Move(soucePath + "_y", soucePath + "_y.old");
                }
            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message);
            }
        }

        /// <summary>
        /// 保存或另存明细表
        /// </summary>
        /// <param name="dgv"></param>
        /// <param name="open_path"></param>
        /// <param name="bc_bf">"另存"则是另存为</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void SaveDataGridView(DataGridView dgv, string open_path, string bc_bf)
        {
            // 校验
            // |没数据和路径为空
            if (dgv == null || dgv.ColumnCount == 0 || open_path == "")
            {
                // A null grid, a grid with no columns or an empty path returns silently without
                // saving.
                return;
            }

            try
            {
                String sourcePath = string.Format(Application.StartupPath + "\\" + open_path);
                string[] OldPath_Array = open_path.Split('\\');
                // open_path is relative to StartupPath. "proj\\A\\t1" gives fileName "t1" and
                // new_path "proj\\A". A path with no backslash makes Substring throw, and the
                // catch shows that error.
                string fileName = OldPath_Array[OldPath_Array.Length - 1];
                string new_path = open_path.Substring(0, open_path.LastIndexOf('\\'));
                // Only a normal save (bc_bf empty) requires the folder to exist; save-as creates
                // its own folder below.
                if ((bc_bf == "" && !Directory.Exists(Application.StartupPath + "\\" + new_path)))
                {
                    MessageBox.Show("表格化管理系统上传样图报错，找不到文件：" +
                        Application.StartupPath + "\\" + new_path + " 文件夹", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);

                    return;
                }
                //保存类
                E_Table et = new E_Table();
                et.V = Application.ProductVersion;
                et.Biao = E_dgv.DataGridViewToJson_mxb(dgv);
                // An empty grid JSON aborts the save with no message.
                if (et.Biao == "") return;
                et.Biaoming = open_path;
                // 表列表其他属性 编号，相同次数，已打印
                et.Bianhao = textBox_ldbh.Text;
                et.Xiangtong = textBox_xtcs.Text;
                et.Yidayin = textBox_ydy.Text;
                et.Yishangchuan = TableSetup.yishangchuan;
                et.Locks = checkBox_lock.Checked;
                et.Shouhang = dgv.FirstDisplayedScrollingRowIndex;
                // 表单位
                et.Dengji = t_setup.Kzdj;
                et.Qiangdu = t_setup.Tqd;
                et.Maogu = t_setup.Mgcs;
                et.Lb_cddw = t_setup.Lb_cddw;
                et.Lb_jtcdqz = t_setup.Lb_jtcdqz;
                et.Lb_xlcdqz = t_setup.Lb_xlcdqz;
                et.Gujin = t_setup.Gujin;
                et.Yanshenlv = t_setup.Yanshenlv;
                et.Fmbz = t_setup.Lb_fmbz;
                et.Rq = DateTime.Now.ToString("yyyy-MM-dd");
                et.Llzl = t_setup.Llzl;
                et.BH = TableSetup.bh;
                et.TX = TableSetup.tx;

                // An empty bc_bf means a normal save. Any other value writes a timestamped copy
                // under 另存文件, and only "另存" shows the success message.
                if (bc_bf == "")
                {
                    // setup.xml is rewritten only when the table serialization succeeds, and the
                    // result then ends up in "_y.old" as in SS_Save.
                    if (XmlSerializeTable(sourcePath + "_y", et))
                    {
                        //软件的设置
                        t_setup.XmlSerialize(TableSetup.dqszPath + "\\setup.xml",
                            t_setup);
                        if (File.Exists(sourcePath + "_y.old"))
                        {
                            File.Delete(sourcePath + "_y.old");
                        }
                        File.Move(sourcePath + "_y", sourcePath + "_y.old");
                    }
                }
                else
                {
                    string fileDirectory = Application.StartupPath + "\\另存文件\\" + new_path;
                    if (!Directory.Exists(fileDirectory))
                    {
                        Directory.CreateDirectory(fileDirectory);
                    }
                    // The copy's name is fileName followed by month-day and hour-minute in
                    // parentheses and then "_y". Two save-as calls within the same minute target
                    // the same path.
                    string path = fileDirectory + "\\" + fileName
                            + DateTime.Now.ToString("(MMdd-HHmm)") + "_y";

                    XmlSerializeTable(path, et);
                    if (bc_bf == "另存") MessageBox.Show(fileName + "\r另存成功", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message);
            }
        }
    }

}
