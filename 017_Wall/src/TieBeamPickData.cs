/*
 * Lets the user pull tie-beam data from a CAD drawing and write it into a caller's DataGridView.
 * Load reads the options from tb_setup and FormClosing writes them back. The text in textBox1 is a
 * comma-separated table that lianliangbiaoshuju parses into lis. When a drawing pick returns no
 * section or stirrup, huoqulianliangbiaoshuju looks the beam number up in that table. 拾取数据_Click
 * fills the text boxes from a pick plus clicked points, and 加入连梁表_Click copies those boxes into
 * grid rows.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using Publics;

namespace Wall
{
    public partial class TieBeamPickData : Form
    {

        #region 声明
        public GlobalSetup g_setup;
        Acad cad = new Acad();
        /// <summary>
        /// Read in Load and written back in FormClosing, so the caller must assign it before the
        /// form is shown.
        /// </summary>
        public TieBeamSetup tb_setup;
        Methods met = new Methods();
        /// <summary>
        /// Owned by the caller; 加入连梁表_Click writes into it by column name, so every name used there
        /// must exist as a column.
        /// </summary>
        private DataGridView dgv;
        /// <summary>
        /// Beam count set by PickTieBeamData; it stays 0 until the first pick and is stored with
        /// each added row.
        /// </summary>
        int sl;

        /// <summary>
        /// One string array per line of textBox1; field 0 is the beam number that
        /// huoqulianliangbiaoshuju compares against.
        /// </summary>
        List<string[]> lis = null;

        #endregion

        #region //构造方法
        public TieBeamPickData(DataGridView dgv)
        {
            InitializeComponent();
            this.dgv = dgv;
        }
        #endregion 构造方法

        #region //窗体方法
        private void TieBeamPickData_Load(object sender, System.EventArgs e)
        {
            // Pins the form to the top-right corner of the primary monitor.
            int width = SystemInformation.PrimaryMonitorSize.Width;
            this.Location = new Point(width - this.Width, 0);

            checkBox_ll.Checked = tb_setup.llhal;
            checkBox_fzjl.Checked = tb_setup.fzjl;
            checkBox_dybh.Checked = tb_setup.dybh;
            t_lg.Text = tb_setup.lg;
            t_wz.Text = tb_setup.wz;
            textBox1.Text = tb_setup.llbsj;
            // Builds lis from the restored text so that a lookup works before the user edits the
            // box.
            lianliangbiaoshuju();
        }

        private void TieBeamPickData_FormClosing(object sender, FormClosingEventArgs e)
        {
            tb_setup.llhal = checkBox_ll.Checked;
            tb_setup.fzjl = checkBox_fzjl.Checked;
            tb_setup.dybh = checkBox_dybh.Checked;
            tb_setup.lg = t_lg.Text;
            tb_setup.wz = t_wz.Text;
            tb_setup.llbsj = textBox1.Text;
            cad.SetWindow(1);
        }
        #endregion 窗体方法

        #region //方法
        void lianliangbiaoshuju()
        {
            // lis is replaced, not cleared, so text of 10 characters or fewer leaves an empty
            // table and every lookup finds nothing.
            lis = new List<string[]>();

            if (textBox1.TextLength > 10)
            {
                // Only CRLF breaks lines; an empty line still becomes a row with one empty field.
                string[] lines = Regex.Split(textBox1.Text, "\r\n");
                for (int i = 0; i < lines.Length; i++)
                {
                    string[] fields = Regex.Split(lines[i], ",");
                    lis.Add(fields);
                }
            }
        }

        private void textBox1_Validating(object sender, CancelEventArgs e)
        {
            // Reparses when focus leaves the box, so hand edits reach lis.
            lianliangbiaoshuju();
        }


        void huoqulianliangbiaoshuju(string lianghao, ref string jiemian, ref string gujin, ref string mianjin,
            ref string dijin, ref string spj, ref string lagou)
        {

            // Only the part after the last '#' is compared, e.g. "2#LL1" looks up row "LL1"; a
            // number without '#' is compared whole.
            string[] lianghaoArr = lianghao.Split('#');
            for (int i = 0; i < lis.Count; i++)
            {
                // Every matching row is processed. A later row overwrites jiemian and gujin, while
                // mianjin, dijin and spj keep their first value.
                if (string.Equals(lianghaoArr[lianghaoArr.Length - 1], lis[i][0]))
                {
                    string[] dep = lis[i];
                    for (int ss = 0; ss < dep.Length; ss++)
                    {
                        bool jinxing = false;
                        string item = dep[ss];
                        string pa;
                        pa = @"(\w:?\d+)[xX×*-](\w:?\d+)@(\d+),?(\w:?\d+)?";
                        // Fields containing H are excluded so the HN and HNS forms below are not
                        // read as a section.
                        if (!item.Contains("H") && Regex.IsMatch(item, pa))
                        {
                            Match bma;
                            bma = Regex.Match(item, pa);
                            // Example: "200x500@100" gives groups "200" and "500", so jiemian
                            // becomes "200@500".
                            jiemian = bma.Groups[1].Value + "@" + bma.Groups[2].Value;
                            jinxing = true;
                        }
                        if (!jinxing)
                        {
                            pa = @"(\w:?\d+)[xX×*-](\w:?\d+)@(\d+);(\S+)[xX×*-](\S+);(\S+),?(\w:?\d+)?(\S+)?";
                            if (Regex.IsMatch(item, pa))
                            {
                                Match bma;
                                bma = Regex.Match(item, pa);
                                // gujin joins groups 1 and 2, then '@' and group 3, then a space
                                // and group 4, then group 5.
                                gujin = bma.Groups[1].Value + bma.Groups[2].Value + "@" + bma.Groups[3].Value;
                                if (bma.Groups[4].Value != "") gujin = gujin + " " + bma.Groups[4].Value;
                                gujin = gujin + bma.Groups[5].Value;

                            }
                            else
                            {
                                pa = @"HN(\S+)[xX×*-](\S+)@(\d+);(\d+)[xX×*-](\d+),?(\w:?\d+)?(\S+)?";
                                if (Regex.IsMatch(item, pa))
                                {
                                    Match bma;
                                    bma = Regex.Match(item, pa);
                                    string jiamhua = bma.Groups[1].Value + bma.Groups[2].Value + "@" + bma.Groups[3].Value;
                                    if (bma.Groups[5].Value != "") jiamhua = jiamhua + " " + bma.Groups[5].Value;
                                    // The first HN result whose met.gjzj value exceeds 10 goes to
                                    // spj while spj is empty; any other HN result overwrites
                                    // lagou.
                                    if (met.gjzj(jiamhua) > 10f && spj == "") spj = jiamhua;
                                    else lagou = jiamhua;
                                }
                                else
                                {
                                    pa = @"HNS(\S+)[xX×*-](\S+);(\S+),?(\w:?\d+)?";
                                    if (Regex.IsMatch(item, pa))
                                    {
                                        Match bma;
                                        bma = Regex.Match(item, pa);
                                        // HNS fields set spj unconditionally, replacing any
                                        // earlier value.
                                        spj = bma.Groups[1].Value + bma.Groups[2].Value + bma.Groups[3].Value
                                            + bma.Groups[4].Value;
                                    }
                                    else
                                    {
                                        pa = @"(\w+)[xX×*-](\w+),?(\w+)?";
                                        // Tried only while spj is empty; once spj is set, such
                                        // fields fall through to the general pattern below.
                                        if (spj == "" && Regex.IsMatch(item, pa))
                                        {
                                            Match bma;
                                            bma = Regex.Match(item, pa);
                                            spj = bma.Groups[1].Value + bma.Groups[2].Value + "x" + bma.Groups[3].Value;
                                        }
                                        else
                                        {
                                            Regex mR = new Regex(@"(\S?[箍墙桩])?:?\[?H?W?(\S+)[xX×*-](\w+)(IIa)?,?(\w+)?");

                                            Match M = mR.Match(item);
                                            // Each match fills the first still-empty slot of
                                            // mianjin, dijin and spj, in that order; once all
                                            // three are set, further matches are dropped.
                                            while (M.Success)
                                            {
                                                string s = (M.Groups[1].Value) + M.Groups[2].Value + M.Groups[3].Value;
                                                if (M.Groups[4].Value != "") s = s + " " + M.Groups[4].Value;
                                                if (mianjin == "") mianjin = s;
                                                else if (dijin == "") dijin = s;
                                                else if (spj == "") spj = s;

                                                M = M.NextMatch();
                                            }
                                        }
                                    }
                                }
                            }
                        }

                    }
                }
            }
        }
        #endregion 方法
        #region //拾取连梁数据

        private void 拾取数据_Click(object sender, EventArgs e)
        {
            // Returns at once if the CAD connection fails.
            if (!cad.ConnectCAD(g_setup)) return;

            double[] point = new double[3];
            sl = 1;
            string lh = "";
            string jm = "";
            string guj = "";
            string mj = "";
            string dj = "";
            string spj = "";
            string lg = "";
            // The current 拉勾 text is passed in and may be replaced by the pick or the table
            // lookup.
            lg = t_lg.Text;

            cad.PickTieBeamData(ref lh, ref sl, ref jm, ref guj, ref mj, ref dj, ref spj, ref lg, g_setup.sqhwzys);
            // The table is consulted only when the pick found a beam number but neither a section
            // nor a stirrup.
            if (jm == "" && guj == "" && lh != "")
            {
                huoqulianliangbiaoshuju(lh, ref jm, ref guj, ref mj, ref dj, ref spj, ref lg);
            }
            List<int> bbb = new List<int>();
            try
            {
                // Cancelling the first point throws, which ends the command without changing any
                // box.
                point = cad.ClickSelectPoint("请依次点击连梁两端点：");
            }
            catch
            {
                return;
            }
            // Coordinates are truncated to int, so lengths are built from whole drawing units.
            bbb.Add((int)point[0]);
            bbb.Add((int)point[1]);

            // 选择后续的点
            for (int i = 2; i < 100; i++)
            {
                try
                {
                    // Each pick is anchored at the previous point, and cancelling ends the loop;
                    // at most 99 points are taken in all.
                    point = cad.ClickSelectPoint(point, "继续选择第" + (i) + "点：");
                    bbb.Add((int)point[0]);
                    bbb.Add((int)point[1]);
                }
                catch
                {
                    break;
                }
            }
            string chi = "";
            // Fewer than four points, or an odd number of points, leaves every text box unchanged,
            // including the picked beam data.
            if (bbb.Count < 8 || bbb.Count / 2 % 2 != 0)
            {
            }
            else //判定选择的点列表中是否一定点
            {
                List<int> dianliebiao1 = new List<int>();
                for (int i = 0; i < bbb.Count - 2; i = i + 2)
                {
                    // One length is made per consecutive pair of points, so four points give the
                    // three parts named by the grid column 左直锚长度+水平筋长度+右直锚长度.
                    double ii = Math.Abs(bbb[i + 2] - bbb[i]);
                    double jj = Math.Abs(bbb[i + 3] - bbb[i + 1]);
                    if (checkBox_fzjl.Checked)
                    {
                        // With 返中距 checked, the straight-line distance is used, otherwise the
                        // larger axis delta. From (0,0) to (300,400) that is 500 versus 400, each
                        // then passed to met.ceiling with 5.
                        dianliebiao1.Add(met.ceiling(Math.Sqrt(ii * ii + jj * jj), 5));
                    }
                    else
                        dianliebiao1.Add(met.ceiling(Math.Max(ii, jj), 5));
                }
                // For example, results 300, 400 and 300 become "300+400+300".
                chi = string.Join<int>("+", dianliebiao1);
                t_llcc.Text = chi;
                t_lh.Text = lh;
                t_jm.Text = jm;
                t_guj.Text = guj;
                t_mj.Text = mj;
                t_dj.Text = dj;
                t_spj.Text = spj;
                t_lg.Text = lg;
            }
        }

        private void 拾取连梁数据_Click(object sender, EventArgs e)
        {
            if (!cad.ConnectCAD(g_setup)) return;
            string shuju = cad.shiqulianliangshuju();
            // Setting Text in code does not raise Validating, so the table is reparsed explicitly.
            textBox1.Text = shuju;
            lianliangbiaoshuju();
        }

        private void 加入连梁表_Click(object sender, EventArgs e)
        {
            if (string.IsNullOrEmpty(t_lh.Text)) return;
            int rowIndex = 0;
            if (!checkBox_dybh.Checked)
            {
                // The loop below stops before the grid's last row, so with rowIndex at RowCount-2
                // only the newly added row is visited.
                dgv.Rows.Add();
                rowIndex = dgv.RowCount - 2;
            }
            bool found = false;
            for (int i = rowIndex; i < dgv.RowCount - 1; i++)
            {
                string beamNo = (string)dgv["编号", i].Value ?? "";
                // In 当一编号 mode, text up to the first '#' is stripped, so "2#LL1" compares as
                // "LL1"; a '#' at position 0 is kept.
                if (checkBox_dybh.Checked && beamNo.IndexOf('#') > 0)
                {
                    int ind = beamNo.IndexOf('#');
                    beamNo = beamNo.Substring(ind + 1);
                }
                // && binds tighter than ||. In normal mode the visited row is always filled; in
                // 当一编号 mode every row with an equal number and an empty 连梁类型 is filled, so one
                // click can fill several rows.
                if (!checkBox_dybh.Checked || beamNo.Equals(t_lh.Text)
                    && string.IsNullOrEmpty((string)dgv["连梁类型", i].Value))
                {
                    if (!checkBox_dybh.Checked)
                    {
                        dgv["编号", i].Value = t_lh.Text;
                    }
                    dgv["位置", i].Value = t_wz.Text;
                    // A row written with 增强 unchecked keeps an empty type and stays eligible for a
                    // later 当一编号 fill.
                    dgv["连梁类型", i].Value = checkBox_ll.Checked ? "HL" : "";
                    dgv["连梁数量", i].Value = sl;
                    dgv["左直锚长度+水平筋长度+右直锚长度", i].Value = t_llcc.Text;
                    dgv["截面宽×高", i].Value = t_jm.Text;
                    dgv["S2腰筋(附加筋)", i].Value = t_guj.Text;
                    dgv["S1主筋", i].Value = t_mj.Text;
                    dgv["S3底筋", i].Value = t_dj.Text;
                    dgv["S11面筋", i].Value = t_spj.Text;
                    dgv["拉筋", i].Value = t_lg.Text;
                    // The last column is ticked so that LianLiang takes rows filled from this window.
                    dgv[dgv.ColumnCount - 1, i].Value = true;
                    found = true;
                }
            }
            // Normal mode always fills the new row, so this message appears only in 当一编号 mode when
            // no row matched.
            if (!found)
            {
                MessageBox.Show("请在表中选择'行'再点这个按钮！", "！", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
            else cad.SetWindow(1);
        }
        #endregion 拾取连梁数据


    }
}
