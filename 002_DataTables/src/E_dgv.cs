/*
 * Provides the grid used for detail and template tables: NewTable builds ten named columns, three
 * of them hidden data columns. Per-row display settings are stored as RowProp XML in column 6;
 * shezhihanggeshi writes the row's current height, colour and merge state into it, and
 * SetupRowHeight reads it back onto the rows. Tables are saved and loaded as JSON arrays of
 * strings whose first entry lists the column names, and loading into this grid reapplies the row
 * settings. Length and weight are worked out from the specification, diagram data and count cells,
 * using the weight lookup in t_setup, which must be set before NewTable or any weight calculation.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Runtime.Serialization.Formatters.Binary;
using System.Text.RegularExpressions;
using System.Web.Script.Serialization;
using System.Windows.Forms;
using System.Xml.Serialization;
using Ediagram;
using Publics;

namespace DataTables
{
    /// <summary>
    /// 行属性：以XML存在行的第6列（行高限制）
    /// </summary>
    [Serializable]
    public class RowProp
    {
        public bool Merge = false;          //整行合并
        /// <summary>
        /// The height is stored unscaled: it is divided by EssInfo.xtxsbl when saved and multiplied
        /// by it when applied.
        /// </summary>
        public int RowH = 0;                //行高（比例1时）
        /// <summary>
        /// Stored as an HTML colour string; white and unset colours are saved as "" and are then
        /// not applied.
        /// </summary>
        public string Color = "";           //背景色 #RRGGBB，空为默认
        public string FontAlign = "靠左";   //文字对齐：居中、靠左
        public int FontSize = 12;           //字号
        public string ImageAlign = "";      //图片对齐，空时取设置
    }

    /// <summary>
    /// 明细表、模板表的表格基类：列6存行属性，列8存合并行的文字或图片
    /// </summary>
    public class E_dgv : DataGridView
    {
        public TableSetup t_setup;
        public RowProp rowProp;
        public bool bool_up = false;        //用户改行高列宽时才保存
        public string goujian = "";
        public ContextMenuStrip contextMenuStrip1 = new ContextMenuStrip();
        public int curRow = -1, curCol = -1;
        /// <summary>
        /// Filled by the ItemClicked handler set up in the constructor, so menu code can read which
        /// item was chosen.
        /// </summary>
        public string ItemText = "";        //右键菜单所点项
        public TextBox textBox_ldbh, textBox_xtcs, textBox_ydy;
        public CheckBox checkBox_lock;
        public Button button_remind;
        Methods met = new Methods();
        Compute comp = new Compute();
        /// <summary>
        /// A single static serializer is shared by every instance, so it is only built once.
        /// </summary>
        static XmlSerializer xsRowProp = new XmlSerializer(typeof(RowProp));

        public E_dgv()
        {
            contextMenuStrip1.ItemClicked += delegate (object s, ToolStripItemClickedEventArgs e) { ItemText = e.ClickedItem.Text; };
        }

        /// <summary>
        /// 明细表的列：列6行属性，列7简图数据，列8合并行文字，三列隐藏
        /// </summary>
        public void NewTable()
        {
            // Column order matters, because row settings are always read and written through index
            // 6 (行高限制), while other code reaches 图片内容 and 文字内容 by name.
            string[] names = { "cm", "co2", "iSetQty", "pz", "记录线", "记录类别", "行高限制", "图片内容", "文字内容", "横线不绘" };
            string[] heads = { "规格", "长度(" + t_setup.Lb_cddw + ")", "根数", "重量(kg)", "简图", "类别", "行属性", "简图数据", "文字内容", "备注" };
            int[] wids = { 70, 90, 60, 80, 190, 80, 40, 40, 40, 150 };
            for (int i = 0; i < names.Length; i++)
            {
                DataGridViewTextBoxColumn col = new DataGridViewTextBoxColumn();
                col.Name = names[i];
                col.HeaderText = heads[i];
                col.SortMode = DataGridViewColumnSortMode.NotSortable;
                // Widths are scaled by the display ratio and rounded through ceiling with step 1.
                col.Width = ceiling(wids[i] * EssInfo.xtxsbl, 1);
                // Only indexes 6, 7 and 8 are hidden.
                col.Visible = i < 6 || i > 8;
                Columns.Add(col);
            }
            // The default row height is the configured row height scaled by the same display ratio
            // as the column widths.
            RowTemplate.Height = ceiling(t_setup.Lb_hg * EssInfo.xtxsbl, 1);
            DefaultCellStyle.Font = new Font("黑体", 12f);
            DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            DefaultCellStyle.WrapMode = DataGridViewTriState.True;
        }

        #region Publics.Methods
        /// <summary>
        /// These wrappers hand the work to Publics.Methods so that callers holding an E_dgv can use
        /// them directly.
        /// </summary>
        public int ceiling(double num, int intr) { return met.ceiling(num, intr); }
        public int IsNumeric(string str) { return met.IsNumeric(str); }
        public int TextToInt(string str) { return met.TextToInt(str); }
        public float TextToNum(string str) { return met.TextToNum(str); }
        public void DrawCode39(Graphics g, string strSource, int x, int y, int BarCodeHeight = 30) { met.DrawCode39(g, strSource, x, y, BarCodeHeight); }
        #endregion

        #region 行属性
        public string XmlSerializeRowProp(RowProp rp)
        {
            StringWriter sw = new StringWriter();
            xsRowProp.Serialize(sw, rp);
            return sw.ToString();
        }

        /// <summary>
        /// 20字以内或读不出时返回null
        /// </summary>
        public RowProp XmlDeserializeRowProp(string xml)
        {
            // A string of 20 characters or fewer, including the "" produced from an empty cell,
            // counts as having no settings, and callers then fall back to defaults.
            if (xml.Length <= 20) return null;
            try
            {
                // Malformed XML is caught and treated the same as no settings.
                return (RowProp)xsRowProp.Deserialize(new StringReader(xml));
            }
            catch
            {
                return null;
            }
        }

        /// <summary>
        /// 设置行格式：把行高、背景色记入列6的行属性。#整行成组#或给字号时整行合并，#取消成组#取消合并
        /// </summary>
        public void shezhihanggeshi(DataGridView dgv, int row, string lx, int? ztdx)
        {
            // The existing settings are loaded first so that fields this method does not touch,
            // such as FontAlign and ImageAlign, are kept.
            RowProp rp = XmlDeserializeRowProp("" + dgv[6, row].Value) ?? new RowProp();
            // The height is stored unscaled; with a ratio of 1.25, a 50-pixel row is saved as 40.
            rp.RowH = ceiling(dgv.Rows[row].Height / EssInfo.xtxsbl, 1);
            Color c = dgv.Rows[row].DefaultCellStyle.BackColor;
            rp.Color = c.IsEmpty || c == Color.White ? "" : ColorTranslator.ToHtml(c);
            // Giving a font size always turns on merging; otherwise only "#取消成组#" turns it off,
            // and any other lx value leaves Merge unchanged.
            if (lx == "#整行成组#" || ztdx != null) rp.Merge = true;
            else if (lx == "#取消成组#") rp.Merge = false;
            if (ztdx != null) rp.FontSize = (int)ztdx;
            dgv[6, row].Value = XmlSerializeRowProp(rp);
        }

        public void SetupRowHeight()
        {
            // RowCount - 2 leaves out the last row, which every loop in this class skips.
            SetupRowHeight(0, RowCount - 2);
        }

        /// <summary>
        /// 按行属性设行高、背景色，合并行只读
        /// </summary>
        public void SetupRowHeight(int r1, int r2)
        {
            // The range is clamped to 0 and the last data row, so callers may pass bounds that lie
            // outside it.
            for (int i = Math.Max(r1, 0); i <= Math.Min(r2, RowCount - 2); i++)
            {
                RowProp rp = XmlDeserializeRowProp("" + this[6, i].Value);
                if (rp == null) continue;
                // A RowH of 0 leaves the current row height unchanged.
                if (rp.RowH > 0) Rows[i].Height = ceiling(rp.RowH * EssInfo.xtxsbl, 1);
                // An empty Color is skipped, so white or default rows keep whatever colour they
                // have.
                if (rp.Color.Length > 1) Rows[i].DefaultCellStyle.BackColor = ColorTranslator.FromHtml(rp.Color);
                // Rows with settings are made read-only when merged and editable otherwise; rows
                // without settings are not changed.
                Rows[i].ReadOnly = rp.Merge;
            }
        }
        #endregion

        #region 图片
        public Image StringToImage(string str)
        {
            // This reverses ImageToBase64; the stream is left open because GDI+ needs it to stay
            // open for the life of the Image.
            return Image.FromStream(new MemoryStream(Convert.FromBase64String(str)));
        }

        public string ImageToBase64(Image img)
        {
            MemoryStream ms = new MemoryStream();
            img.Save(ms, ImageFormat.Png);
            return Convert.ToBase64String(ms.ToArray());
        }

        /// <summary>
        /// 等比缩小到宽w高h之内
        /// </summary>
        public Image ZoomPicture(Image img, int w, int h)
        {
            // The smaller of the two ratios keeps the aspect ratio: a 400×200 image in a 100×100
            // box gives k = 0.25 and a 100×50 result, and an image smaller than the box gets k > 1
            // and is enlarged.
            double k = Math.Min((double)w / img.Width, (double)h / img.Height);
            return new Bitmap(img, (int)(img.Width * k), (int)(img.Height * k));
        }
        #endregion

        #region 表文件
        public E_Table XmlDeserializeTable(string path)
        {
            return new E_Table().XmlDeserializeTable(path);
        }

        public bool XmlSerializeTable(string path, E_Table et)
        {
            return et.XmlSerializeTable(path, et);
        }

        /// <summary>
        /// 旧版二进制表文件
        /// </summary>
        public E_Table OpenTable_y(string path)
        {
            // Reads the older binary format with BinaryFormatter; the stream is disposed when the
            // method returns.
            using (FileStream fs = new FileStream(path, FileMode.Open))
            {
                return (E_Table)new BinaryFormatter().Deserialize(fs);
            }
        }

        /// <summary>
        /// 首行为列名，空表返回""
        /// </summary>
        public static string DataGridViewToJson_mxb(DataGridView dgv)
        {
            // Fewer than two rows means only the last row, which is never exported, so there is no
            // data.
            if (dgv.RowCount < 2) return "";
            List<string[]> lst = new List<string[]>();
            string[] ss = new string[dgv.ColumnCount];
            // The first entry holds the column names, which JsonToDataGridView_mxb uses to match
            // columns when reading the old format.
            for (int j = 0; j < ss.Length; j++) ss[j] = dgv.Columns[j].Name;
            lst.Add(ss);
            for (int i = 0; i < dgv.RowCount - 1; i++)
            {
                ss = new string[dgv.ColumnCount];
                // Every value is written as a string, with null becoming "".
                for (int j = 0; j < ss.Length; j++) ss[j] = "" + dgv[j, i].Value;
                lst.Add(ss);
            }
            JavaScriptSerializer jss = new JavaScriptSerializer();
            // The default length limit is raised so that large tables, including Base64 image data
            // in cells, can be serialised.
            jss.MaxJsonLength = Int32.MaxValue;
            return jss.Serialize(lst);
        }

        /// <summary>
        /// 新版按列序读入，旧版按列名对应
        /// </summary>
        public void JsonToDataGridView_mxb(DataGridView dgv, string json, bool xinban)
        {
            JavaScriptSerializer jss = new JavaScriptSerializer();
            jss.MaxJsonLength = Int32.MaxValue;
            List<string[]> lst = jss.Deserialize<List<string[]>>(json);
            if (lst.Count < 2) return;
            // idx[j] gives the grid column that JSON column j goes into, or -1 if it is dropped.
            int[] idx = new int[lst[0].Length];
            for (int j = 0; j < idx.Length; j++)
            {
                // The new format is matched by position, so JSON columns beyond the grid's column
                // count are dropped; the old format is matched by column name, so unknown names
                // are dropped.
                if (xinban) idx[j] = j < dgv.ColumnCount ? j : -1;
                else idx[j] = dgv.Columns.Contains(lst[0][j]) ? dgv.Columns[lst[0][j]].Index : -1;
            }
            for (int i = 1; i < lst.Count; i++)
            {
                // Rows are appended after any existing rows; the grid is not cleared first.
                int r = dgv.Rows.Add();
                for (int j = 0; j < idx.Length && j < lst[i].Length; j++)
                {
                    // Empty strings are not written, so those cells stay null.
                    if (idx[j] > -1 && !string.IsNullOrEmpty(lst[i][j])) dgv[idx[j], r].Value = lst[i][j];
                }
            }
            // Row settings are applied only when loading into this grid itself, not into another
            // grid passed in.
            if (dgv == this) SetupRowHeight();
        }
        #endregion

        #region 长度重量
        /// <summary>
        /// 重算r1到r2行（r2小于r1时只算r1行）：有简图时由简图求长度，再算重量
        /// </summary>
        public void Length_WeightCompute(DataGridView dgv, int r1, int r2)
        {
            // Math.Max makes the loop run once for row r1 when r2 is less than r1.
            for (int i = r1; i <= Math.Max(r1, r2); i++)
            {
                string jt = "" + dgv["图片内容", i].Value;
                string cm = "" + dgv["cm", i].Value;
                // The length is recomputed only when the diagram data is longer than 20 characters
                // and the specification has at least two characters; the specification without its
                // first character is used as the diameter, as the message in WeightCompute shows.
                if (jt.Length > 20 && cm.Length > 1)
                {
                    // Element 1 of CalLength's result is the cutting length, as jiantuData2's
                    // summary also states.
                    dgv["co2", i].Value = List_diagram.CalLength(List_diagram.ExRead(jt), cm.Substring(1))[1];
                }
                WeightCompute(dgv, i);
            }
        }

        /// <summary>
        /// 重量 = 理论重量(kg/m) × 长度 × 根数；长度非米制时乘长度系数再除1000。范围长取中值，分段长相加
        /// </summary>
        public void WeightCompute(DataGridView dgv, int row)
        {
            string cm = "" + dgv["cm", row].Value;
            string cd = "" + dgv["co2", row].Value;
            if (cm.Length < 2 || cd == "") return;
            // The theoretical weight is looked up by diameter; if it is missing, a message box is
            // shown and the weight cell is left unchanged.
            string strVal = (string)t_setup.Has_gjzl[cm.Substring(1)];
            if (strVal == null)
            {
                MessageBox.Show("钢筋直径（" + cm.Substring(1) + "）没有对应的钢筋理论重量！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            double len = 0;
            string[] cds = cd.Split('~');
            // A range uses its midpoint, so "1000~2000" gives 1500, and only the first two parts
            // are used; otherwise the lines are added up, so "300\n1500\n300" gives 2100.
            if (cds.Length > 1) len = (TextToNum(cds[0]) + TextToNum(cds[1])) / 2;
            else foreach (string s in cd.Split('\n')) len += TextToNum(s);
            // The count cell may hold an arithmetic expression, which Eval works out with zero
            // decimals before IsNumeric converts it.
            int num = IsNumeric(Eval("" + dgv["iSetQty", row].Value, 0));
            double zw = TextToNum(strVal) * len * num;
            // For example, with a factor of 1, 0.617 kg/m × 6000 × 10 = 37020, which divided by
            // 1000 is 37.02 kg.
            if (t_setup.Lb_cddw != "米") zw = zw * t_setup.Lb_cddwxs / 1000;
            // The weight is always stored as text with two decimals.
            dgv["pz", row].Value = Math.Round(zw, 2).ToString("#0.00");
        }

        /// <summary>
        /// 有规格的行由根数算重量；缺长度或根数时提示并返回false
        /// </summary>
        public bool Number_Weight(DataGridView dgv)
        {
            bool ok = true;
            for (int i = 0; i < dgv.RowCount - 1; i++)
            {
                // Rows without a specification are skipped; each row with a missing field shows
                // its own message and checking carries on, so several messages can appear in one
                // call.
                if (("" + dgv["cm", i].Value).Length < 2) continue;
                if ("" + dgv["co2", i].Value == "")
                {
                    MessageBox.Show("第" + (i + 1) + "行钢筋长度没有填，无法计算重量", "注意", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    ok = false;
                }
                else if ("" + dgv["iSetQty", i].Value == "")
                {
                    MessageBox.Show("第" + (i + 1) + "行钢筋根数没有填，无法计算重量", "注意", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    ok = false;
                }
                else WeightCompute(dgv, i);
            }
            return ok;
        }

        /// <summary>
        /// 简图数据：[0] 代入长度后的算式，[1] 下料长度，[2] 规格zj
        /// </summary>
        public string[] jiantuData2(List_diagram lis, string zj)
        {
            // A null specification is passed on and returned as "".
            string[] cl = List_diagram.CalLength(lis, zj ?? "");
            return new string[] { cl[0], cl[1], zj ?? "" };
        }

        /// <summary>
        /// 字串中最大的整数，如"300\n1500\n300"得1500
        /// </summary>
        public int MaxLength(string str)
        {
            int max = 0;
            // Returns 0 when the string has no digits.
            foreach (Match m in Regex.Matches(str, @"\d+")) max = Math.Max(max, int.Parse(m.Value));
            return max;
        }
        #endregion

        #region 公式
        /// <summary>
        /// 算式求值，保留xs位小数；不是算式时原样返回
        /// </summary>
        public string Eval(string str, int xs)
        {
            // Only digits, '.', + - * /, parentheses and spaces count as an expression; anything
            // else, including "", is returned unchanged.
            if (!Regex.IsMatch(str, @"^[\d\.\+\-\*/\(\) ]+$")) return str;
            double d;
            string r = comp.Eval(str);
            // If the evaluator's result is not a number, that result text is returned as it is.
            return double.TryParse(r, out d) ? Math.Round(d, xs).ToString() : r;
        }

        /// <summary>
        /// 模板公式：=后各段以&amp;相连，每段是算式的求值
        /// </summary>
        public string Eval_mb(string str, int xs)
        {
            // Only the text after the first '=' is used, or the whole string if there is no '=';
            // each &-separated piece is evaluated on its own and the results are joined, so with
            // "=1+2&m" the "m" stays as written.
            string[] ss = str.Substring(str.IndexOf('=') + 1).Split('&');
            for (int i = 0; i < ss.Length; i++) ss[i] = Eval(ss[i], xs);
            return string.Join("", ss);
        }
        #endregion
    }
}
