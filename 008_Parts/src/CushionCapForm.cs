/*
 * Builds a table of bar rows for one of three layouts, one per tab page, and hands it to
 * subscribers through onSetDataTable. A click on 生成料表 copies the name, quantity and bhc boxes into
 * shared fields and creates a seven-column DataTable. It then dispatches on the selected tab's
 * Name to juxingchengtai, danzhuangchengtai or sanzhuangchengtai. Each builder parses its tab's
 * text boxes and splits each bar spec through met.gs_jb_zj_jj. From those values it derives counts
 * and lengths, appends rows and raises the event with the finished table. 拾取矩形承台数据_Click fills the
 * name and rectangular-tab boxes from a CAD pick, so a later click builds from the picked values.
 */
using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using Publics;
using Microsoft.VisualBasic;
namespace Parts
{
    public partial class CushionCapForm : Form
    {
        /// <summary>
        /// Receives every table the builders fill; each of the three builders raises it directly at
        /// its end, so a handler must be attached before 生成料表 is clicked.
        /// </summary>
        public event onSetDataTableEventHandler onSetDataTable;
        public delegate void onSetDataTableEventHandler(DataTable data);

        /// <summary>
        /// Supplies gs_jb_zj_jj, which returns count, grade, size and spacing through ref
        /// parameters, and ceiling, used by all three builders.
        /// </summary>
        Methods met;
        Compute compute;

        /// <summary>
        /// 生成料表_Click overwrites mc, sl and bhc from the bottom text boxes before any builder runs,
        /// so the constructor values never reach a table.
        /// </summary>
        string mc;
        int sl;
        int bhc;

        public CushionCapForm()
        {
            InitializeComponent();
            met = new Methods();
            compute = new Compute();
            mc = "CT-C1";
            sl = 1;
            bhc = 50;
        }
        private void CushionCapForm_Load(object sender, EventArgs e)
        {
            // Puts the form's top-right corner at the top-right of the primary monitor, using the
            // full monitor size; checkBox1 starts checked, which selects the first layout in
            // danzhuangchengtai.
            int screenWidth = SystemInformation.PrimaryMonitorSize.Width;
            Location = new Point(screenWidth - Width, 0);
            checkBox1.Checked = true;
        }

        private void 生成料表_Click(object sender, EventArgs e)
        {
            DataTable data = new DataTable();
            // The columns are: 0 name (first row only), 1 length or "hook;length;hook", 2 grade
            // plus diameter, 3 shape code, 4 count, 5 label.
            for (int i = 0; i < 7; i++)
            {
                data.Columns.Add("list" + i);
            }
            // int.Parse throws FormatException on an empty or non-integer quantity or bhc, and
            // nothing here catches it, so no table is built.
            mc = textBox_mc.Text;
            sl = int.Parse(textBox_sl.Text);
            bhc = int.Parse(textBox_bhc.Text);
            // Dispatch compares the selected page's Name with the page names set in
            // InitializeComponent; if a page is renamed without changing these strings, the click
            // builds nothing.
            if (tabControl1.SelectedTab.Name == "矩形承台")
            {
                juxingchengtai(data);
            }
            else if (tabControl1.SelectedTab.Name == "单桩承台")
            {
                danzhuangchengtai(data);
            }
            else if (tabControl1.SelectedTab.Name == "三桩承台")
            {
                sanzhuangchengtai(data);
            }

        }
        /// <summary>
        /// Emits one row set per direction: the jx_xpj bars take their length from jx_xcc and their
        /// count from jx_ycc, then the jx_ypj bars the other way round. An sl above 1 writes each
        /// count as text such as 13*2.
        /// </summary>
        private void juxingchengtai(DataTable dt)
        {
            string bj1 = "";                        string bj2 = "";
            float pj1 = 0;                          float pj2 = 0;
            int pj1jj = 0;                          int pj2jj = 0;
            int wg1 = 0;                            int wg2 = 0;
            int xw1 = 0;                            int xw2 = 0;
            float xcc = int.Parse(jx_xcc.Text);     float ycc = int.Parse(jx_ycc.Text);
            int n1 = 0;        int n2 = 0;
            met.gs_jb_zj_jj(jx_xpj.Text, ref n1, ref bj1, ref pj1, ref pj1jj);
            met.gs_jb_zj_jj(jx_ypj.Text, ref n2, ref bj2, ref pj2, ref pj2jj);
            // A count left at zero after parsing is derived from the opposite side: ycc 2000, bhc
            // 50, spacing 150 gives (2000 - 100 - 100) / 150 + 1.3 = 13.3, rounded to 13; the
            // division is floating-point because ycc is float.
            if (n1 == 0) n1 = (int)Math.Round((ycc - bhc * 2 - 100) / pj1jj + 1.3);
            if (n2 == 0) n2 = (int)Math.Round((xcc - bhc * 2 - 100) / pj2jj + 1.3);
            if (!string.IsNullOrEmpty(jx_wg.Text))
            {
                // Conversion.Val reads the leading number of jx_wg; values under 80 are scaled by
                // the bar size pj1 or pj2, e.g. 10 with size 16 gives met.ceiling(160, 5), while
                // 80 and above are used as given.
                wg1 = (int)Conversion.Val(jx_wg.Text);
                if (wg1 < 80) wg1 = met.ceiling(pj1 * wg1, 5);
                wg2 = (int)Conversion.Val(jx_wg.Text);
                if (wg2 < 80) wg2 = met.ceiling(pj2 * wg2, 5);
            }
            else if (jx_jd.Text == "单侧")
            {
                // Only reached when jx_wg is empty and jx_jd reads 单侧: a side of 2500 or more sets
                // xw from 10% of that side, e.g. 3000 gives met.ceiling(300, 5).
                if (xcc >= 2500) xw1 = met.ceiling((double)(xcc * 0.1), 5);
                if (ycc >= 2500) xw2 = met.ceiling((double)(ycc * 0.1), 5);
            }
            DataRow row = dt.NewRow();
            row[0] = mc;
            // With a hook the length becomes hook;length;hook with the hooked shape code;
            // otherwise the side is shortened by xw when set, else by twice bhc.
            if (wg1 > 0)
            {
                row[1] = wg1 + ";" + met.ceiling(xcc - bhc * 2, 10) + ";" + wg1;
                row[3] = bj1 == "Ⅱ级" ? 12424 : 10202;
            }
            else
            {
                if (xw1 > 0) row[1] = met.ceiling(xcc - xw1, 10);
                else row[1] = met.ceiling(xcc - bhc * 2, 10);
                row[3] = bj1 == "Ⅱ级" ? 12222 : 10000;
            }
            row[2] = bj1 + pj1;
            int s1 = 0;
            // When xw1 is set, two of the n1 bars move to a separate full-length row added just
            // after this one, so the total stays n1.
            if (xw1 > 0) s1 = n1 - 2; else s1 = n1;
            if (sl > 1) row[4] = s1 + "*" + sl; else row[4] = s1;
            row[5] = "+2100+" + pj1jj;
            dt.Rows.Add(row);
            if (xw1 > 0)
            {
                row = dt.NewRow();
                row[1] = met.ceiling(xcc - bhc * 2, 10);
                row[2] = bj1 + pj1;
                row[3] = bj1 == "Ⅱ级" ? 12222 : 10000;
                if (sl > 1) row[4] = 2 + "*" + sl; else row[4] = 2;
                row[5] = "+2100";
                dt.Rows.Add(row);
            }
            row = dt.NewRow();
            if (wg2 > 0)
            {
                row[1] = wg2 + ";" + met.ceiling(ycc - bhc * 2, 10) + ";" + wg2;
                row[3] = bj2 == "Ⅱ级" ? 12424 : 10202;
            }
            else
            {
                if (xw2 > 0) row[1] = met.ceiling(ycc - xw2, 10);
                else row[1] = met.ceiling(ycc - bhc * 2, 10);
                row[3] = bj2 == "Ⅱ级" ? 12222 : 10000;
            }
            row[2] = bj2 + pj2;
            if (xw2 > 0) s1 = n2 - 2; else s1 = n2;
            if (sl > 1) row[4] = s1 + "*" + sl; else row[4] = s1;
            row[5] = "-2100-" + pj2jj;
            dt.Rows.Add(row);
            if (xw2 > 0)
            {
                row = dt.NewRow();
                row[1] = met.ceiling(ycc - bhc * 2, 10);
                row[2] = bj2 + pj2;
                row[3] = bj2 == "Ⅱ级" ? 12222 : 10000;
                if (sl > 1) row[4] = 2 + "*" + sl; else row[4] = 2;
                row[5] = "-2100";
                dt.Rows.Add(row);
            }
            onSetDataTable(dt);
        }
        /// <summary>
        /// Emits three rows, one per bar spec, each length being two segments joined by a
        /// semicolon; counts missing from a spec are derived from the plan sides and the height.
        /// </summary>
        private void danzhuangchengtai(DataTable dt)
        {
            string bj1 = "";                        string bj2 = "";                        string bj3 = "";
            float pj1 = 0;                          float pj2 = 0;                          float pj3 = 0;
            int pj1jj = 0;                          int pj2jj = 0;                          int pj3jj = 0;
            float xcc = int.Parse(dz_xcc.Text);     float ycc = int.Parse(dz_ycc.Text);     float gcc = int.Parse(dz_gcc.Text);    float ztcc = int.Parse(dz_ztcc.Text);
            int n1 = 0;     int n2 = 0;         int n3 = 0;
            met.gs_jb_zj_jj(dz_xpj.Text, ref n1, ref bj1, ref pj1, ref pj1jj);
            met.gs_jb_zj_jj(dz_ypj.Text, ref n2, ref bj2, ref pj2, ref pj2jj);
            met.gs_jb_zj_jj(dz_spj.Text, ref n3, ref bj3, ref pj3, ref pj3jj);
            if (n1 == 0) n1 = (int)Math.Round((ycc - bhc * 2) / pj1jj + 1);
            if (n2 == 0) n2 = (int)Math.Round((xcc - bhc * 2) / pj2jj + 1);
            // The third count comes from the height: gcc 1500, ztcc 100, bhc 50, spacing 200 gives
            // 1350 / 200 - 1 = 5.75, rounded to 6.
            if (n3 == 0) n3 = (int)Math.Round((gcc - ztcc - bhc) / pj3jj - 1);
            DataRow row;
            // The checkbox picks which set is inset: checked keeps dz_xpj and dz_ypj at full plan
            // length and shortens the dz_spj set by bhc plus pj1 or pj2 on each side; unchecked
            // shortens the first two by pj3 instead and keeps the third at full length.
            if (checkBox1.Checked)
            {
                row = dt.NewRow();
                row[0] = mc;
                row[1] = met.ceiling((double)(gcc - ztcc - bhc), 10) + ";" + met.ceiling(xcc - bhc * 2, 10);
                row[2] = bj1 + pj1;
                row[3] = 4201;
                if (sl > 1) row[4] = n1 + "*" + sl; else row[4] = n1;
                row[5] = "+2100+" + pj1jj;
                dt.Rows.Add(row);
                row = dt.NewRow();
                // In both layouts the second set's first segment is twice pj1 shorter than the
                // first set's.
                row[1] = met.ceiling((double)(gcc - ztcc - bhc - pj1 * 2), 10) + ";" + met.ceiling((double)(ycc - bhc * 2), 10);
                row[2] = bj2 + pj2;
                row[3] = 4201;
                if (sl > 1) row[4] = n2 + "*" + sl; else row[4] = n2;
                row[5] = "-2100-" + pj2jj;
                dt.Rows.Add(row);
                row = dt.NewRow();
                row[1] = met.ceiling((double)(ycc - (bhc + pj1) * 2), 10) + ";" + met.ceiling((double)(xcc - (bhc + pj2) * 2), 10);
                row[2] = bj3 + pj3;
                row[3] = 4201;
                if (sl > 1) row[4] = n3 + "*" + sl; else row[4] = n3;
                row[5] = "+2100+" + pj3jj;
                dt.Rows.Add(row);
            }
            else
            {
                row = dt.NewRow();
                row[0] = mc;
                row[1] = met.ceiling((double)(gcc - ztcc - bhc), 10) + ";" + met.ceiling((double)(xcc - (bhc + pj3) * 2), 10);
                row[2] = bj1 + pj1;
                row[3] = 4201;
                if (sl > 1) row[4] = n1 + "*" + sl; else row[4] = n1;
                row[5] = "+2100+" + pj1jj;
                dt.Rows.Add(row);
                row = dt.NewRow();
                row[1] = met.ceiling((double)(gcc - ztcc - bhc - pj1 * 2), 10) + ";" + met.ceiling((double)(ycc - (bhc + pj3) * 2), 10);
                row[2] = bj2 + pj2;
                row[3] = 4201;
                if (sl > 1) row[4] = n2 + "*" + sl; else row[4] = n2;
                row[5] = "-2100-" + pj2jj;
                dt.Rows.Add(row);
                row = dt.NewRow();
                row[1] = met.ceiling((double)(ycc - bhc * 2), 10) + ";" + met.ceiling((double)(xcc - bhc * 2), 10);
                row[2] = bj3 + pj3;
                row[3] = 4201;
                if (sl > 1) row[4] = n3 + "*" + sl; else row[4] = n3;
                row[5] = "+2100+" + pj3jj;
                dt.Rows.Add(row);
            }
            onSetDataTable(dt);
        }
        /// <summary>
        /// Emits the sz_pj1 set and the sz_pj2 set, then one row each for sz_pj3 and sz_pj4 only
        /// when that box is not empty.
        /// </summary>
        private void sanzhuangchengtai(DataTable dt)
        {
            string bj1 = "";                        string bj2 = "";                        string bj3 = "";                    string bj4 = "";
            float pj1 = 0;                          float pj2 = 0;                          float pj3 = 0;                      float pj4 = 0;
            int pj1jj = 0;                          int pj2jj = 0;                          int pj3jj = 0;                      int pj4jj = 0;
            float xcc = int.Parse(sz_xcc.Text);     float ycc = int.Parse(sz_ycc.Text);     float acc = int.Parse(sz_acc.Text); float y1cc = int.Parse(sz_y1cc.Text);
            int n1 = 0;     int n2 = 0;         int n3 = 0;     int n4 = 0;
            met.gs_jb_zj_jj(sz_pj1.Text, ref n1, ref bj1, ref pj1, ref pj1jj);
            met.gs_jb_zj_jj(sz_pj2.Text, ref n2, ref bj2, ref pj2, ref pj2jj);
            if (sz_pj3.Text != "")
            {
                met.gs_jb_zj_jj(sz_pj3.Text, ref n3, ref bj3, ref pj3, ref pj3jj);
            }
            if (sz_pj4.Text != "")
            {
                met.gs_jb_zj_jj(sz_pj4.Text, ref n4, ref bj4, ref pj4, ref pj4jj);
            }
            // With xcc 1200 and ycc 800, xl = sqrt(600² + 800²) / 800 = 1000 / 800 = 1.25 and xl2
            // = 1.5; xl scales the sz_pj2 base length, while xl2 enters the sz_pj1 base length and
            // the per-step shortening of both sets.
            double xl = Math.Sqrt(xcc / 2 * (xcc / 2) + ycc * ycc) / ycc;           //  等边三角形斜边长于边长的倍数
            double xl2 = xcc / ycc;   //AB边上的面筋与AC边上的间距比
            int wclcc1 = 0;
            int wclcc2 = 0;
            int dws = 1;
            // Parity of n1 picks the first row: an even count starts with 2 bars and both base
            // lengths drop by 50, an odd count starts with a single bar.
            if (n1 % 2 == 0)
            {
                wclcc1 = met.ceiling(xcc + (y1cc * xl2 - bhc * 1.2) * 2, 5) - 50;
                wclcc2 = met.ceiling((ycc + acc + y1cc) * xl - bhc * 2.4, 5) - 50;
                dws = 2;
            }
            else
            {
                wclcc1 = met.ceiling(xcc + (y1cc * xl2 - bhc * 1.2) * 2, 5);
                wclcc2 = met.ceiling((ycc + acc + y1cc) * xl - bhc * 2.4, 5);
            }
            int wg1 = 0;
            if (!string.IsNullOrEmpty(sz_wg.Text))
            {
                wg1 = (int)Conversion.Val(sz_wg.Text);
                if (wg1 < 80) wg1 = met.ceiling(pj1 * wg1, 5);
            }
            DataRow row = dt.NewRow();
            row[0] = mc;
            if (wg1 > 0)
            {
                row[1] = wg1 + ";" + wclcc1 + ";" + wg1;
                row[3] = 10202;
            }
            else
            {
                row[1] = wclcc1;
                row[3] = 10000;
            }
            row[2] = bj1 + pj1;
            if (sl > 1) row[4] = dws + "*" + sl; else row[4] = dws;
            row[5] = "+2100+" + pj1jj;
            dt.Rows.Add(row);
            // Adds (n1 - dws) / 2 rows of 2 bars, each one step shorter: n1 7 gives 1 + 3×2 = 7
            // bars, n1 8 gives 2 + 3×2 = 8.
            for (int i = 1; i < (n1 - dws) / 2 + 1; i++)
            {
                row = dt.NewRow();
                if (wg1 > 0)
                {
                    row[1] = wg1 + ";" + met.ceiling((double)(wclcc1 - pj1jj * xl2 * i), 10) + ";" + wg1;
                    row[3] = 10202;
                }
                else
                {
                    row[1] = met.ceiling((double)(wclcc1 - pj1jj * xl2 * i), 10);
                    row[3] = 10000;
                }
                row[2] = bj1 + pj1;
                if (sl > 1) row[4] = 2 + "*" + sl; else row[4] = 2;
                row[5] = "+2100±" + i + "+" + pj1jj;
                dt.Rows.Add(row);
            }
            dws = 1;
            // Parity of n2 only sets dws here; wclcc2 was already fixed by the n1 parity above.
            if (n2 % 2 == 0) dws = 2;
            row = dt.NewRow();
            // wg1 still holds the first set's hook, so the hook is recomputed from sz_wg with pj2
            // only when the first set had one.
            if (wg1 > 0)
            {
                wg1 = (int)Conversion.Val(sz_wg.Text);
                if (wg1 < 80) wg1 = met.ceiling(pj2 * wg1, 5);
                row[1] = wg1 + ";" + wclcc2 + ";" + wg1;
                row[3] = 10202;
            }
            else
            {
                row[1] = wclcc2;
                row[3] = 10000;
            }
            row[2] = bj2 + pj2;
            // This set is counted on two sides: the first row has dws×2 bars and each loop row 4,
            // so n2 7 gives 2 + 3×4 = 14 bars.
            if (sl > 1) row[4] = dws * 2 + "*" + sl; else row[4] = dws * 2;
            row[5] = "-2100-" + pj2jj;
            dt.Rows.Add(row);
            for (int i = 1; i < (n2 - dws) / 2 + 1; i++)
            {
                row = dt.NewRow();
                if (wg1 > 0)
                {
                    row[1] = wg1 + ";" + met.ceiling(wclcc2 - pj2jj * xl2 * i, 10) + ";" + wg1;
                    row[3] = 10202;
                }
                else
                {
                    row[1] = met.ceiling(wclcc2 - pj2jj * xl2 * i, 10);
                    row[3] = 10000;
                }
                row[2] = bj2 + pj2;
                if (sl > 1) row[4] = 4 + "*" + sl; else row[4] = 4;
                row[5] = "-2100±" + i + "-" + pj2jj;
                dt.Rows.Add(row);
            }
            if (sz_pj3.Text != "")
            {
                row = dt.NewRow();
                // The sz_pj3 length spans the first set's spread, (n1 - 1) × spacing + 100; the
                // sz_pj4 row below does the same with n2 and doubles n4.
                row[1] = met.ceiling((n1 - 1) * pj1jj + 100, 10);
                row[2] = bj3 + pj3;
                row[3] = 10000;
                if (sl > 1) row[4] = n3 + "*" + sl; else row[4] = n3;
                row[5] = "-2100±∑0~" + pj3jj;
                dt.Rows.Add(row);
            }
            if (sz_pj4.Text != "")
            {
                row = dt.NewRow();
                row[1] = met.ceiling((n2 - 1) * pj2jj + 100, 10);
                row[2] = bj4 + pj4;
                row[3] = 10000;
                if (sl > 1) row[4] = n4 * 2 + "*" + sl; else row[4] = n4 * 2;
                row[5] = "-2100±∑-" + pj4jj;
                dt.Rows.Add(row);
            }
            onSetDataTable(dt);
        }

        /// <summary>
        /// 拾取图面上的承台数据
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void 拾取矩形承台数据_Click(object sender, EventArgs e)
        {
            Acad cad = new Acad();
            // The main window gives this form no settings, so the pick runs on the defaults. If the
            // CAD connection fails, the fields are left unchanged.
            if (!cad.ConnectCAD(new GlobalSetup())) return;
            // The pick result is read by position: 0 the name, 1 and 2 the two bar specs, 3 and 4
            // the two sides, so it must hold at least five entries.
            string[] cc = cad.shiquchengtaishuju();
            textBox_mc.Text = cc[0];
            jx_xpj.Text = cc[1];
            jx_ypj.Text = cc[2];
            jx_xcc.Text = cc[3];
            jx_ycc.Text = cc[4];
        }
    }
}
