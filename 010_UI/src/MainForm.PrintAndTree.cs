/*
 * Part of the main form that handles export and printing of calculation tables, material
 * statistics and the project tree. The export path builds a PDF from whichever grid fits the
 * selected tab, and reads its titles from label1 or textBox_ldbh1. Worksheets for dataGridView2
 * are saved and loaded as binary-serialized DataTables in .pbl files under the Worksheet folder.
 * Editing a total in dataGridView4 rescales that row's other figures and refreshes the rebar
 * totals shown in label2. The tree mirrors a project, function layer and component folder layout
 * under gjbPath, filling the sel_*, nodeText and cop_* fields that the context menu actions use.
 */
using System;
using System.Data;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
//自定义类
using DataTables;
using Tool;
using Diagram;
using Publics;
using Excel;
//====================

namespace UI
{
    public partial class MainForm : Form
    {
        #region 打印
        private void 导出PDF_Click(object sender, EventArgs e)
        {
            // Export stops when the grid named dgv has fewer than two rows.
            if (dgv.RowCount < 2) return;
            // The six slots are number, name, weight, remark, an empty slot and date; the PDF
            // exporter receives them as the certificate data.
            string[] certificate = new string[] { textBox_bh.Text, textBox_xm.Text
                , textBox_bw.Text, textBox_bz.Text, "", textBox_rq.Text };//标注编号,标注姓名,标重,备注，日期
            DataTables.Export_PDF eP = new DataTables.Export_PDF();
            eP.t_setup = t_setup;
            // On this tab only a cover page is produced, from dataGridView3, and no table pages
            // follow.
            if (tabControl1.SelectedTab.Name == "tabPage_QESG")
            {
                eP.Pdf_Only_Cover(dataGridView3, certificate, toolStripProgressBar1);
                return;
            }
            if (dataGridView1 == null) return;
            string p = "";
            string people = "";
            // These three empty strings are the defaults, so titles still build when no component
            // is selected.
            string[] s= { "", "", "" };
            if (label1.Text != "未选择构件！")
            {
                // label1 holds project》layer》component, so "A》B》C" gives the page title
                // "A详细计算表B构件C" and the people line "项目：A  功能层：B  核算：C".
                s = label1.Text.Split('》');
                people = "项目：" + s[0] + "  功能层：" + s[1] + "  核算：" + s[2];
            }
            if (tabControl1.SelectedTab.Name != "tabPage_CL")
            {              
                // The sequence numbers in the Number9 column are rewritten as 1, 2, 3 before
                // export, and the last grid row is left unnumbered.
                for (int i = 0; i < dataGridView1.RowCount - 1; i++)
                {
                    dataGridView1.Rows[i].Cells["Number9"].Value = i + 1;
                }
                // When t_setup.Dygmz is set, the seismic grade, special steel and t_setup.Mgcs
                // values are added to the heading.
                if (!t_setup.Dygmz) p = textBox_ldbh.Text + "详细计算表";
                else p = textBox_ldbh.Text + "详细计算表" + t_setup.Kzdj + "抗震构造" + t_setup.Tqd + "特强钢筋" + t_setup.Mgcs;              
                eP.Pdf_Page(dataGridView1, dataGridView3,s[0] +"详细计算表" + s[1] + "构件" + s[2], p, certificate, toolStripProgressBar1, people);
                return;
            }
            // For the worksheet tab the heading comes from textBox_ldbh1, which holds
            // project;layer;component, and its parts are passed as the certificate array.
            string[] ls = textBox_ldbh1.Text.Split(';');  //项目;功能层;构件
            DataGridView dgvnn = new DataGridView();
            // An empty new grid takes the second-grid slot because the worksheet has no companion
            // table. Any name that does not split into exactly three parts falls back to generic
            // titles.
            if(ls.Length==3) eP.Pdf_Page(dataGridView2, dgvnn, ls[1] + "详细计算表" + ls[2] + "构件", ls[0] + "详细计算表", ls, toolStripProgressBar1, people);
            else eP.Pdf_Page(dataGridView2, dgvnn, "工料记录表", "详细计算表", ls, toolStripProgressBar1, people);
        }
        private void 打印_Click(object sender, EventArgs e)
        {
            // Printing is handed to the menu item's handler with no sender or event arguments.
            打印ToolStripMenuItem_Click(null,null);
        }
        private void SS_Open_Click(object sender, EventArgs e)
        {
            OpenFileDialog op = new OpenFileDialog();
            op.FileName = "";
            op.InitialDirectory = Application.StartupPath + @"\Worksheet";
            op.Filter = "班工记录工料配碎表(*.pbl)|*.pbl";
            if (op.ShowDialog(this) == DialogResult.OK)
            {
                // Slashes are normalised first so the folder check works for either separator.
                // Files outside a Worksheet folder are rejected.
                if (!op.FileName.Replace('/', '\\').Contains(@"\Worksheet\"))
                {
                    MessageBox.Show("请选择Worksheet下的记录表文件(*.bgl)！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    return;
                }
                DataGridView dgvnn = dataGridView2;
                // Existing columns are kept and only the rows are cleared. A grid without columns
                // is first built through detailTable.NewTable with 16.
                if (dgvnn.ColumnCount > 0) dgvnn.Rows.Clear();
                else detailTable.NewTable(dgvnn, 16);               
                DataTable dt = (DataTable)met.BinaryDeserialize(op.FileName);
                met.DataTableToDataGridView(dt, dgvnn);
                // The last four characters, ".pbl", are cut off, so "A;B;C.pbl" puts "A;B;C" back
                // into the name box that export splits on ';'.
                textBox_ldbh1.Text = op.SafeFileName.Substring(0, op.SafeFileName.Length - 4);
            }
        }

        private void SS_Save_Click(object sender, EventArgs e)
        {
            // Saving needs a non-blank worksheet name, because that name becomes the file name
            // under Worksheet.
            if (textBox_ldbh1.Text.Trim() != "")
            {
                string pathmz = Application.StartupPath + @"\Worksheet\";
                if (!Directory.Exists(pathmz))
                {
                    Directory.CreateDirectory(pathmz);
                }
                string path = pathmz + textBox_ldbh1.Text + ".pbl";
                met.BinarySerialize(path, met.DataGridViewToDataTable(dataGridView2));
            }
        }
        private void SS_Saveas_Click(object sender, EventArgs e)
        {
            // met.Saveas returns the chosen path. A result containing "-1" means the directory was
            // reported missing, and an empty result saves nothing.
            string path = met.Saveas(Application.StartupPath + @"\Worksheet", "班工记录工料配碎表(*.pbl)|*.pbl", "打印详细表", textBox_ldbh1.Text +".pbl");
            if (path.Contains("-1"))
            {
                MessageBox.Show("所选目录不存在！请重新选择。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                // The dialog is reopened recursively until a usable directory or an empty result
                // comes back.
                SS_Saveas_Click(null, null);
            }
            else if (path != "")
            {
                met.BinarySerialize(path, met.DataGridViewToDataTable(dataGridView2));
            }
        }
        #endregion
        #region 工料统计
        private void dataGridView4_CellBeginEdit(object sender, DataGridViewCellCancelEventArgs e)
        {
            int rowindex = e.RowIndex;
            int colindex = e.ColumnIndex;
            // Edits are tracked only in a non-empty cell of the column named "ztgzxh".
            if (dataGridView4.Columns[colindex].Name != "ztgzxh" || dataGridView4[colindex, rowindex].Value == null
                || dataGridView4[colindex, rowindex].Value.ToString() == "") return;
            // Column 3 is the total weight; its value before the edit is stored in yz as an
            // integer, and upCell is armed for the change handler.
            if (colindex == 3)//总重
            {
                yz = int.Parse(dataGridView4[colindex, rowindex].Value.ToString());
                upCell = true;
            }

        }
        private void dataGridView4_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            // upCell is off unless an edit began in the tracked column, and it is also off while
            // this handler writes cells itself, so those writes do not trigger rescaling again.
            if (!upCell) return;
            int rowindex = e.RowIndex;
            int colindex = e.ColumnIndex;
            if (dataGridView4.Columns[colindex].Name != "ztgzxh" || dataGridView4[colindex, rowindex].Value == null
                || dataGridView4[colindex, rowindex].Value.ToString() == "") return;
            if (colindex == 3)//总重
            {
                upCell = false;
                // The ratio of new total to old total scales the row. For example, an old total of
                // 100 and a new one of 150 give c = 1.5, so a cell holding 20 becomes 30.
                float c = float.Parse(dataGridView4[colindex, rowindex].Value.ToString()) / yz;
                // The new total becomes the base for the next edit of this cell.
                yz = int.Parse(dataGridView4[colindex, rowindex].Value.ToString());
                // Only columns from index 4 onward are scaled, and blank cells are skipped.
                // Results are rounded to two decimals.
                for (int n = 4; n < dataGridView4.ColumnCount; n++)
                {
                    if (dataGridView4[n, rowindex].Value != null && dataGridView4[n, rowindex].Value.ToString() != "")
                    {
                        dataGridView4[n, rowindex].Value = Math.Round(float.Parse(dataGridView4[n, rowindex].Value.ToString()) * c, 2);                        
                    }
                }
                SumData();
            }
            // Tracking is re-armed after the guarded writes so the next edit is handled.
            upCell = true;
        }
        /// <summary>
        /// Totals the last column of dataGridView4 by the rebar label in column 2, skipping the
        /// grid's final row. It writes every non-zero total to label2, joined by full-width commas.
        /// </summary>
        private void SumData()
        {
            int CS = 2;
            int ZL = dataGridView4.ColumnCount - 1;
            float[] sum = new float[7];
            string[] rebar = new string[] { "10\"级钢筋", "12\"级钢筋", "14\"级钢筋", "16\"级钢筋", "18\"级钢筋", "20\"级钢筋", "22\"级钢筋" };
            for (int i = 0; i < dataGridView4.RowCount - 1; i++)
            {
                for (int k = 0; k < rebar.Length; k++)
                {
                    // Labels are matched by exact string, so a label outside these seven adds to
                    // no total.
                    if (rebar[k].Equals(dataGridView4[CS, i].Value.ToString()))
                    {
                        sum[k] += float.Parse(dataGridView4[ZL, i].Value.ToString());
                    }
                }
            }
            string stemp = "";
            for (int k = 0; k < rebar.Length; k++)
            {
                if (sum[k] > 0)
                {
                    stemp = stemp + "，" + rebar[k] + sum[k];
                }
            }
            // The leading comma is removed. For example, rows of 10" with 5 and 3 and one row of
            // 12" with 2 give "10"级钢筋8，12"级钢筋2". If nothing sums above zero, label2 is cleared.
            label2.Text = stemp.Length > 0 ? stemp.Substring(1) : "";
        }
        private void ToExcel_Click(object sender, EventArgs e)
        {
            Export excel = new Export();
            // nodeText and the summary line go to the Excel exporter together with the grid.
            excel.ToExcel(dataGridView4, nodeText, label2.Text);
        }
        #endregion
        #region 树视图
        private void treeView1_MouseDown(object sender, MouseEventArgs e)
        {
            TreeNode treenode = new TreeNode();
            Point p = new Point();
            p.X = e.X;
            p.Y = e.Y;
            treenode = treeView1.GetNodeAt(p);
            // A right-click on empty tree space shows a reduced menu. Its items are rebuilt on
            // each click because the same strip also serves node clicks.
            if (treenode == null)
            {
                if (e.Button == MouseButtons.Right)
                {
                    contextMenuStrip2.Items.Clear();
                    string[] STRS09 = { "刷新", "新建项目", "料表转换" };
                    foreach (string strg in STRS09)
                    {
                        ToolStripMenuItem tsmi = new ToolStripMenuItem();
                        tsmi.Text = strg;
                        contextMenuStrip2.Items.Add(tsmi);
                    }
                    contextMenuStrip2.Show(Control.MousePosition.X, Control.MousePosition.Y);
                }
            }
        }
        private void treeView1_NodeMouseClick(object sender, TreeNodeMouseClickEventArgs e)
        {
            // Unless the tab named "大钢筋表" is showing, clicking a node switches to the 明细表 tab.
            if (tabControl1.SelectedTab.Name != "大钢筋表")
            {
                tabControl1.SelectedTab = 明细表;
            }
            treeView1.SelectedNode = e.Node;
            // The node depth sets the selection: level 0 is a project, level 1 a function layer
            // and level 2 a component. Deeper levels get empty strings.
            if (e.Node.Level == 0)
            {
                nodeText = e.Node.Text;
                sel_xm = e.Node.Text;
                sel_lc = "";
                sel_gj = "";
            }
            else if (e.Node.Level == 1)
            {
                nodeText = e.Node.Parent.Text + @"》" + e.Node.Text;
                sel_xm = e.Node.Parent.Text;
                sel_lc = e.Node.Text;
                sel_gj = "";
            }
            else if (e.Node.Level == 2)
            {
                // For a component, nodeText holds only the project name.
                nodeText = e.Node.Parent.Parent.Text ;
                sel_xm = e.Node.Parent.Parent.Text;
                sel_lc = e.Node.Parent.Text;
                sel_gj = e.Node.Text;
            }
            if (e.Button == MouseButtons.Right)
            {
                contextMenuStrip2.Items.Clear();
                // The item texts here must match the strings compared in
                // contextMenuStrip2_ItemClicked, which dispatches on text.
                string[] STRS0 = { "刷新","新建项目", "新建功能层", "新建构件", "复制", "粘贴", "删除", "重命名", "项目统计"};
                foreach (string strg in STRS0)
                {
                    ToolStripMenuItem tsmi = new ToolStripMenuItem();
                    tsmi.Text = strg;
                    contextMenuStrip2.Items.Add(tsmi);
                }
                contextMenuStrip2.Show(Control.MousePosition.X, Control.MousePosition.Y);
            }
            else
            {
                if (e.Node.Level == 0)
                {
                    #region 增加树节点
                    // Children load lazily the first time a project is clicked. Later clicks keep
                    // the nodes already built until the tree is refreshed.
                    if (e.Node.FirstNode == null)
                    {
                        string[] a = Directory.GetDirectories(gjbPath + sel_xm);
                        for (int i = 0; i < a.Length; i++)
                        {
                            TreeNode tn = new TreeNode();
                            // Each subfolder of the project becomes a layer node named after the
                            // text that follows its last backslash.
                            int n = a[i].Replace('/', '\\').LastIndexOf(@"\");
                            string st = a[i].Substring((n + 1));
                            tn.Text = st;
                            tn.Name = st;
                            tn.ImageIndex = 2;
                            tn.SelectedImageIndex = 3;
                            e.Node.Nodes.Add(tn);
                            string[] gjarr = Directory.GetFiles(gjbPath + sel_xm + @"\" + st, "*.lb");
                            for (int j = 0; j < gjarr.Length; j++)
                            {
                                TreeNode tn1 = new TreeNode();
                                int nn = gjarr[j].Replace('/', '\\').LastIndexOf(@"\");
                                string stt = gjarr[j].Substring((nn + 1));
                                // The three-character ".lb" extension is dropped, so a file
                                // "KZ1.lb" shows as "KZ1".
                                tn1.Text = stt.Substring(0,stt.Length -3);
                                tn1.Name = tn1.Text;
                                tn1.ImageIndex = 4;
                                tn1.SelectedImageIndex = 5;
                                tn.Nodes.Add(tn1);
                            }
                        }
                        e.Node.Expand();
                    }
                    #endregion
                }
                #region 打开构件
                else if (e.Node.Level == 2)
                {
                    // A component is opened only when it differs from the open_* triple, so
                    // clicking the open one again does nothing.
                    if (sel_xm != open_xm || sel_lc != open_lc || sel_gj != open_gj)
                    {
                        // When button_Save is enabled there are unsaved edits, and the user is
                        // asked to save them before the current table is replaced.
                        if (button_Save.Enabled)
                        {
                            DialogResult dr = MessageBox.Show(label1.Text + "已经修改，需要保存吗？", "提示", MessageBoxButtons.YesNo, MessageBoxIcon.Information);
                            if (dr == DialogResult.Yes)
                            {
                                SaveDataGridView(dataGridView1, "");
                            }
                        }
                        e.Node.Parent.Parent.ImageIndex = 1;
                        e.Node.Parent.ImageIndex = 3;
                        OpenTable(sel_xm, sel_lc, sel_gj);
                        // The undo history is reset and a new baseline is saved for the newly
                        // opened table, so undo, redo and save start disabled.
                        temp.Clear();
                        SaveTemp();
                        button_Undo.Enabled = false;
                        button_Rework.Enabled = false;
                        button_Save.Enabled = false;
                    }
                }
                #endregion
            }
        }
        private void treeView1_AfterCollapse(object sender, TreeViewEventArgs e)
        {
            // Collapsing resets project nodes to image 0 and layer nodes to image 2. Component
            // nodes keep their images.
            if (e.Node.Level == 0)
            {
                e.Node.ImageIndex = 0;
            }
            else if (e.Node.Level == 1)
            {
                e.Node.ImageIndex = 2;
            }
        }
        #region 右键操作
        private void contextMenuStrip2_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            // Any exception from a menu action is reported in a message box instead of escaping
            // the handler.
            try
            {
                contextMenuStrip2.Close();
                if (e.ClickedItem.Text == "重命名")
                {
                    // Editing the label raises BeforeLabelEdit, which records the old name first.
                    treeView1.SelectedNode.BeginEdit();
                }
                else if (e.ClickedItem.Text == "刷新")
                {
                    // This item opens Explorer on the open project's GJJisuan folder, or on the
                    // GJJisuan root if that folder does not exist.
                    System.Diagnostics.ProcessStartInfo processInfo = new System.Diagnostics.ProcessStartInfo("explorer.exe");
                    string path = Application.StartupPath + @"\GJJisuan\" + open_xm;
                    if (!Directory.Exists(path))
                    {
                        path = Application.StartupPath + @"\GJJisuan";
                    }
                    processInfo.Arguments = "/e, " + path;//打开目录
                    System.Diagnostics.Process.Start(processInfo);
                }
                else if (e.ClickedItem.Text == "料表转换")
                {
                    // After conversion the tree is saved to XML and then rebuilt, so the new files
                    // appear.
                    LiaoBiaoWenJianZhuanHuan();
                    SaveTreeViewToXml(treeView1);
                    RefreshTreeView();
                }
                else if (e.ClickedItem.Text == "新建项目")
                {
                    AddXiangMu();
                }
                else if (e.ClickedItem.Text == "新建功能层")
                {
                    AddLouCeng();
                }
                else if (e.ClickedItem.Text == "新建构件")
                {
                    AddGouJian();
                }
                else if (e.ClickedItem.Text == "复制")
                {
                    // The current table is saved first, so the copied source holds its latest
                    // edits. The cop_* fields then record what Paste will copy.
                    SaveDataGridView(dataGridView1, "");//先保存当前信息

                    if (treeView1.SelectedNode.Level == 0)
                    {
                        cop_xm = treeView1.SelectedNode.Text;
                        cop_lc = "";
                        cop_gj = "";
                    }
                    else if (treeView1.SelectedNode.Level == 1)//楼层
                    {
                        cop_xm = treeView1.SelectedNode.Parent.Text;
                        cop_lc = treeView1.SelectedNode.Text;
                        cop_gj = "";
                    }
                    else if (treeView1.SelectedNode.Level == 2)//构件
                    {
                        cop_xm = treeView1.SelectedNode.Parent.Parent.Text;
                        cop_lc = treeView1.SelectedNode.Parent.Text;
                        cop_gj = treeView1.SelectedNode.Text;
                    }
                }
                else if (e.ClickedItem.Text == "粘贴")
                {
                    Paste();
                }
                else if (e.ClickedItem.Text == "删除")
                {
                    Delete();
                }
                else if (e.ClickedItem.Text == "项目统计")
                {
                    // Statistics run for a layer folder or a whole project folder. A component
                    // node produces nothing.
                    if (treeView1.SelectedNode.Level == 1)//楼层
                    {
                        string dir = gjbPath + treeView1.SelectedNode.Parent.Text + @"\" + treeView1.SelectedNode.Text;
                        ToStatisticalTable(LouCengTongJi(dir, treeView1.SelectedNode.Text));
                    }
                    else if (treeView1.SelectedNode.Level == 0)
                    {
                        ToStatisticalTable(XiangMuTongJi(gjbPath + treeView1.SelectedNode.Text));
                    }

                }
            }
            catch (Exception ee)
            {
                MessageBox.Show(ee.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }
        #endregion

        private void treeView1_BeforeLabelEdit(object sender, NodeLabelEditEventArgs e)
        {
            // The name before editing is kept in oldName so the rename can refer to the original
            // node.
            oldName = e.Node.Text;
        }
        #endregion
    }
}
