/*
 * Shows the processing orders (加工单) for one project in a grid and lets the user filter, edit and
 * draw them. On load the project list is read from the database's user table names, and picking a
 * project fills the floor (lc) and component (gj) lists from that project's table. 查询 then queries
 * rows into the grid, whose columns DetailTable builds, paints and edits. Clicking a column header
 * opens comboBox1 with that column's distinct values to hide non-matching rows, and
 * double-clicking column 1 draws the row in a DrawDiagram window. One TableSetup instance is
 * shared with every helper and serialized when the form closes.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Media;
using System.Windows.Forms;
using System.Data;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using System.IO;

using Publics;
using DataTables;
using Diagram;

namespace Tool
{
    public partial class jiagongdan_Form : Form
    {
        EssInfo essInfo = new EssInfo();
        GlobalSetup g_setup = new GlobalSetup();
        TableSetup t_setup = new TableSetup();

        /// <summary>
        /// Helpers whose state lives for the form's lifetime; drawDiagram is created on the first
        /// double-click and recreated once its window is disposed.
        /// </summary>
        Methods met = new Methods();
        DataGridViewEdit edit = new DataGridViewEdit();
        DrawDiagram drawDiagram;
        DetailTable detailTable;
        DataGridView dgv;
        /// <summary>
        /// curRow stays -1 until a cell is clicked or double-clicked, and the context menu and
        /// shortcut keys act on it.
        /// </summary>
        int curRow = -1, curCol;
        int SelectedCol = 0;        //初始化列号
        /// <summary>
        /// Set by a header click: range is the header cell's rectangle and dLeft/dTop its position
        /// on the form, later used to place comboBox1 and checkBox1.
        /// </summary>
        Rectangle range = new Rectangle();
        int dLeft, dTop;

        ContextMenuStrip contextMenuStrip1 = new ContextMenuStrip();   //右键菜单  
        private static SoundPlayer player = new SoundPlayer();
        private ArrayList copyDgvData = new ArrayList();
        DataTable copyTable = new DataTable();
        string[] copyArray = new string[2];
        ArrayList temp = new ArrayList();

        /// <summary>
        /// sql, tableName and dt are reused by every query; tableName is set only when a project is
        /// chosen, so 查询 depends on that having run first.
        /// </summary>
        string sql, tableName;
        DataTable dt = new DataTable();

        Publics.sql_ myCon;

        public jiagongdan_Form() { InitializeComponent(); }

        #region//一、打开表单
        private void jiagongdan_Form_Load(object sender, EventArgs e)
        {
            // myCon is created here, before any other code in the form queries the database.
            string[] s = { "jk2009", "jk20091", "jk152203", "jk152224" }; myCon = new sql_(s);

            // comboBox1 and checkBox1 are the header filter controls and stay hidden until a
            // header is clicked or a filter is applied.
            comboBox1.Hide(); checkBox1.Hide();

            dgv = dataGridView1;

            object obj = met.BinaryDeserialize(EssInfo.dqszPath + "qdpoint.ini");
            // A saved row height below 30 is reset to 44, the grid's default row template height.
            if (obj != null) { t_setup = (TableSetup)obj; if (t_setup.Lb_hg < 30) t_setup.Lb_hg = 44; }

            detailTable = new DetailTable(); detailTable.t_setup = t_setup;
            // DetailTable gets the same t_setup instance, so settings it changes are the ones
            // serialized on close.
            detailTable.CurrentDataGridView(dgv, 26);

            // KeyPreview lets MainForm_KeyPress see keys typed into the grid before the grid
            // handles them.
            KeyPreview = true;
            contextMenuStrip1.ItemClicked += new ToolStripItemClickedEventHandler(contextMenuStrip1_ItemClicked);

            try
            {
                sql = "select name from dbo.sysobjects where xtype='U' and objectproperty (id, N'IsUserTable') = 1";
                dt = myCon.GetTable(sql);
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    string rw = dt.Rows[i][0].ToString();
                    // Only tables whose names contain "jk20" are listed, with their first four
                    // characters cut off; comboBox_xm_SelectedIndexChanged puts "jk20" back to
                    // rebuild the table name.
                    if (rw.Contains("jk20"))
                    {
                        comboBox_xm.Items.Add(rw.Substring(4));
                    }
                }
                // With exactly one project it is filled in, so the user need not pick it.
                if (comboBox_xm.Items.Count == 1)
                {
                    comboBox_xm.Text = comboBox_xm.Items[0].ToString();
                }       
            }
            catch (Exception ex) { MessageBox.Show(ex.Message, "异常", MessageBoxButtons.OK, MessageBoxIcon.Asterisk); }
        }

        /// <summary>
        /// Writes the shared t_setup to qdpoint.ini under the startup folder.
        /// </summary>
        private void jiagongdan_Form_FormClosing(object sender, FormClosingEventArgs e)
        { met.BinarySerialize(Application.StartupPath + @"\qdpoint.ini", t_setup); }

        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)       //系统保留方法
        {
            // Enter is passed to DetailTable and reported as handled, so the grid's own Enter
            // handling does not run.
            if (keyData == Keys.Enter) { detailTable.Keys_Enter(); return true; }
            return base.ProcessCmdKey(ref msg, keyData);
        }
        #endregion

        #region//二、dataGridView自动完成列表
        private void dataGridView1_KeyDown(object sender, KeyEventArgs e)
        { if (e.Control) { edit.ShortcutKey(e, dgv, curRow, t_setup.Lb_hg); } }

        private void dataGridView1_CellPainting(object sender, DataGridViewCellPaintingEventArgs e)
        {
            detailTable.dgv_CellPainting(e);
            // The open diagram is redrawn on every cell paint so it keeps step with grid changes.
            if (drawDiagram != null && !drawDiagram.IsDisposed) drawDiagram.FormPaint();
        }
        #endregion

        //声音
        private void MainForm_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Plays a sound only when enabled in t_setup; a typed character c plays Voice\c.wav,
            // with carriage return mapped to Enter.wav, and keys without a file stay silent.
            if (!t_setup.Kqyybb) return;
            string cc = e.KeyChar.ToString(); if (cc == "\r") cc = "Enter";
            string fPath = Application.StartupPath + @"\Voice\" + cc + ".wav";
            if (File.Exists(fPath))
            { player.SoundLocation = fPath; player.LoadAsync(); player.Play(); }
        }

        private void dataGridView_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        { detailTable.dgv_CellEndEdit(e.RowIndex, e.ColumnIndex); }

        //单击右键
        private void dataGridView_CellMouseDown(object sender, DataGridViewCellMouseEventArgs e)
        {
            // Any click closes an open filter list before the clicked cell is recorded.
            comboBox1.Hide();
            curRow = e.RowIndex; curCol = e.ColumnIndex;
            // A right-click on a data row builds the menu for that cell and opens it at the
            // cursor; other clicks, header row included, go to DetailTable.
            if (e.Button == MouseButtons.Right && e.RowIndex >= 0)
            {
                detailTable.ShowContextMenuStrip(contextMenuStrip1, e, curRow, curCol);
                contextMenuStrip1.Show(MousePosition.X, MousePosition.Y);
            }
            else
            {
                detailTable.dgv_CellMouseDown(e.RowIndex, e.ColumnIndex, e.X, e.Y);
            }
        }

        #region//右键删除此行
        private void contextMenuStrip1_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            // 查找替换 opens a non-modal search dialog on this grid; every other menu item is handled
            // by DetailTable by its text, with checkBox1 passed along.
            if (e.ClickedItem.Text == "查找替换")
            {
                SeekReplaceForm seek_replaceDlg = new SeekReplaceForm(dgv);
                seek_replaceDlg.t_setup = t_setup;
                seek_replaceDlg.Show();
            }
            else
            {
                detailTable.LiaoBiaoBianJi(e.ClickedItem.Text, curRow, curCol, checkBox1);
            }
        }
        #endregion

        private void dataGridView_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            curRow = e.RowIndex; curCol = e.ColumnIndex;
            // Acts only on column 1 of a data row whose g_ph is filled.
            if (e.RowIndex >= 0 && e.ColumnIndex == 1 && dgv["g_ph", curRow].Value != null && dgv["g_ph", curRow].Value.ToString() != "")
            {
                // Seven values handed to SetShapes in fixed order: g_ph, xz, d1, d2, angle, row
                // index, jd1.
                string[] arrs = new string[7];
                arrs[0] = dgv["g_ph", curRow].Value.ToString();
                arrs[1] = dgv["xz", curRow].Value.ToString();
                arrs[2] = dgv["d1", curRow].Value.ToString();
                arrs[3] = dgv["d2", curRow].Value.ToString();
                arrs[4] = "45";
                arrs[5] = "" + curRow;
                arrs[6] = dgv["jd1", curRow].Value.ToString();
                // The angle is the number met.IsNumeric gives for the first ';'-separated part of
                // yljd, but at least 45: "60;30" gives 60, "30;10" gives 45, an empty yljd keeps
                // 45.
                if (dgv["yljd", curRow].Value != null && dgv["yljd", curRow].Value.ToString() != "")
                {
                    string s = dgv["yljd", curRow].Value.ToString();
                    string[] ss = s.Split(';');
                    arrs[4] = "" + Math.Max(met.IsNumeric(ss[0]), 45);
                }

                // One diagram window is reused; a minimized one is restored and brought to the
                // front instead of opening a second.
                if (drawDiagram == null || drawDiagram.IsDisposed)
                {
                    drawDiagram = new DrawDiagram(dgv); drawDiagram.t_setup = t_setup; drawDiagram.Show();
                }
                else
                {
                    drawDiagram.WindowState = FormWindowState.Normal; drawDiagram.Activate();
                }
                drawDiagram.SetShapes(arrs); drawDiagram.FormPaint();
            }
        }

        #region//自动划行
        private void dataGridView_RowHeightChanged(object sender, DataGridViewRowEventArgs e)
        { detailTable.RowHeightChanged(dgv, e); }
        #endregion

        private void checkBox2_CheckedChanged(object sender, EventArgs e)
        {
            // Checked shows the yljd, lrjd and lcjd columns; unchecked hides them.
            bool flag = checkBox2.Checked;
            dgv.Columns["yljd"].Visible = flag;
            dgv.Columns["lrjd"].Visible = flag;
            dgv.Columns["lcjd"].Visible = flag;
        }

        #region//数据过滤
        private void comboBox1_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Item 0 is "清除筛选", which makes every row visible again.
            if (comboBox1.SelectedIndex == 0)
            { for (int i = 0; i <= dataGridView1.RowCount - 1; i++) { dataGridView1.Rows[i].Visible = true; } }
            else
            {
                // The "h" column compares values as floats, so "1200" matches "1200.0"; other
                // columns need an exact string match.
                if (dgv.Columns[SelectedCol].HeaderText == "h")
                {
                    // Stops at RowCount - 2, leaving the grid's last row untouched.
                    for (int i = 0; i <= dataGridView1.RowCount - 2; i++)
                    {
                        if (dgv[SelectedCol, i].Value == null || dgv[SelectedCol, i].Value.ToString() == "" ||
                            float.Parse(dgv[SelectedCol, i].Value.ToString()) !=
                            float.Parse(comboBox1.SelectedItem.ToString()))
                        {
                            dgv.Rows[i].Visible = false;
                        }
                        else
                        {
                            dgv.Rows[i].Visible = true;
                        }
                    }
                }
                else
                {
                    for (int i = 0; i <= dataGridView1.RowCount - 2; i++)
                    {
                        if (dgv[SelectedCol, i].Value == null || dgv[SelectedCol, i].Value.ToString() != comboBox1.SelectedItem.ToString())
                        {
                            dgv.Rows[i].Visible = false;
                        }
                        else
                        {
                            dgv.Rows[i].Visible = true;
                        }
                    }
                }
                // checkBox1 is shown checked at the filtered header's right edge; clicking it
                // clears the filter.
                checkBox1.Location = new Point(dLeft + range.Width - 18, dTop + 18); checkBox1.Checked = true;
                checkBox1.Show();
            }
            comboBox1.Hide();
        }

        private void checkBox1_Click(object sender, EventArgs e)
        {
            for (int i = 0; i <= dataGridView1.RowCount - 1; i++) { dataGridView1.Rows[i].Visible = true; }
            checkBox1.Hide();
        }

        private void dataGridView1_ColumnHeaderMouseClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            SelectedCol = e.ColumnIndex;
            // RowIndex is -1 for a header click, so this gives the header cell's rectangle.
            range = dataGridView1.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, false);
            dLeft = range.Left + dataGridView1.Left; dTop = range.Top + dataGridView1.Top;

            // The filter list opens 35 pixels below the header's top.
            comboBox1.SetBounds(dLeft, dTop + 35, range.Width, range.Height);
            comboBox1.Items.Clear(); comboBox1.DropDownStyle = ComboBoxStyle.DropDownList;
            comboBox1.Items.Add("清除筛选");

            HashSet<string> set = new HashSet<string>();
            // A HashSet collects each distinct non-empty value once, skipping the grid's last row.
            for (int i = 0; i < dgv.RowCount - 1; i++)
            {
                if (dgv[SelectedCol, i].Value != null && dgv[SelectedCol, i].Value.ToString() != "")
                {
                    set.Add(dgv[SelectedCol, i].Value.ToString());
                }
            }

            string[] itemArray = new string[set.Count];
            set.CopyTo(itemArray);
            // Height-like columns are listed numerically: values matched by the regex are parsed
            // and sorted as floats, the rest follow unsorted after them.
            if (dgv.Columns[SelectedCol].HeaderText == "高度" + t_setup.Lb_cddw + ")" ||
                dgv.Columns[SelectedCol].HeaderText == "下料H" || dgv.Columns[SelectedCol].HeaderText == "A/B" ||
                dgv.Columns[SelectedCol].HeaderText == "h")
            {
                List<Single> slist = new List<Single>();
                List<string> blist = new List<string>();
                for (int i = 0; i < itemArray.Length; i++)
                {
                    // The regex needs a position after the first character followed only by whole
                    // groups of three digits, so "1200" goes to the float list but "800" does not.
                    if (Regex.IsMatch(itemArray[i], @"(?!^)(?=(\d{3})+$)"))
                        slist.Add(float.Parse(itemArray[i]));
                    else blist.Add(itemArray[i]);
                }
                slist.Sort();
                foreach (Single item in slist)
                {
                    Single it = (Single)item;
                    comboBox1.Items.Add(it);
                }
                foreach (string st in blist)
                {
                    string it = (string)st;
                    comboBox1.Items.Add(it);
                }
            }
            else
            {
                // Other columns are sorted as strings, so "10" comes before "9".
                Array.Sort(itemArray);
                foreach (string item in itemArray)
                {
                    string it = (string)item;
                    comboBox1.Items.Add(it);
                }
            }

            comboBox1.Text = ""; comboBox1.Show();
        }

        private void comboBox_xm_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                // Changing project clears the floor, component and status filters, which belonged
                // to the old table.
                comboBox_lc.Text = ""; comboBox_gj.Text = ""; comboBox_zt.Text = "";
                // Non-word characters are stripped from the project text before it becomes the
                // table name.
                tableName = "jk20" + Regex.Replace(comboBox_xm.Text, @"[^\w]", "");

                sql = " select distinct lc from " + tableName + " where lc is not null ";
                dt = myCon.GetTable(sql);
                comboBox_lc.Items.Clear();
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    comboBox_lc.Items.Add(dt.Rows[i][0].ToString());
                }

                sql = "  select distinct gj from " + tableName + " where gj is not null ";
                dt = myCon.GetTable(sql);
                comboBox_gj.Items.Clear();
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    comboBox_gj.Items.Add(dt.Rows[i][0].ToString());
                }

            }
            catch (Exception ex) { MessageBox.Show(ex.Message, "异常", MessageBoxButtons.OK, MessageBoxIcon.Asterisk); }
        }

        /// <summary>
        /// Runs only when the floor or component text is longer than one character; a one-character
        /// entry does nothing.
        /// </summary>
        private void 查询_Click(object sender, EventArgs e)
        {
            //1.创建DataTable数据集
            if (comboBox_lc.Text.Length > 1 || comboBox_gj.Text.Length > 1)
            {
                // sql0 joins t1 and t2 on gh1, and single quotes in typed text are doubled so they
                // stay inside the SQL literals.
                string sql0 = " where t1.gh1=t2.gh1 "; string sql1 = "";
                string sql2 = "";
                if (comboBox_lc.Text.Length > 1)
                {
                    sql0 += " and t2.lc='" + comboBox_lc.Text.Replace("'", "''") + "'";
                    sql1 = " and gj='" + comboBox_gj.Text.Replace("'", "''") + "'";
                }
                else sql1 = " where gj='" + comboBox_gj.Text.Replace("'", "''") + "'";
                if (comboBox_zt.Text.Length > 1)
                {
                    // 未开工 matches a null zt, 已完成 and 已发货 match exactly, and any other status such
                    // as 已开工 excludes both finished states.
                    if (comboBox_zt.Text == "未开工") { sql2 = " and t1.zt is null "; }
                    else if (comboBox_zt.Text == "已完成") { sql2 = " and t1.zt='已完成' "; }
                    else if (comboBox_zt.Text == "已发货") { sql2 = " and t1.zt='已发货' "; }
                    else { sql2 = " and t1.zt<>'已完成' and t1.zt<>'已发货' "; }
                }

                // The 26 columns are in grid column order; the last three are blank placeholders
                // for the columns checkBox2 toggles.
                sql = "select t1.gh1,t1.xz,d1,d2,t1.b as a,t1.h,t1.jd1,t1.gj,t1.zt,t1.ps1,t1.ps2,shdh,shbz,ck,xz_old,gs1,gs2,gs3,gs4,g_ph,w,t1.zl as zl ,t2.lc,' ' as yljd,' ' as lrjd,' ' as lcjd from " + tableName + sql0 + sql1 + sql2;
                dt = myCon.GetTable(sql);

                // The first query builds the 26-column grid; later queries keep the columns and
                // only clear the rows.
                if (dgv.ColumnCount == 0) { detailTable.NewTable(dgv, 26); }
                else if (dgv.RowCount > 1) //清空所有行
                { dgv.Rows.Clear(); }

                // Values are copied by position, so the select list and grid columns must stay in
                // the same order; a failing row shows a message and the loop goes on.
                for (int r = 0; r < dt.Rows.Count; r++)
                {
                    try
                    {  //逐行添加新行
                        dgv.Rows.Add();
                        //复制单元格内容,从第一个单元格开始直到最后一个单元格
                        for (int i = 0; i < dt.Columns.Count; i++)
                        { dgv[i, r].Value = dt.Rows[r][i].ToString(); }
                    }
                    catch (Exception ex) { MessageBox.Show(ex.Message); }
                }
            }
        }
        #endregion
    }
}
