/*
 * Runs the editing window for a material table held in a grid, with toolbar commands to open,
 * save, summarise, print, label and upload it. Load reads the table settings, hands the grid to a
 * DetailTable that does most cell-level work, and opens the last used file; grid events then
 * delegate to that DetailTable. Each committed change pushes a snapshot of grid data, per-row attr
 * tags and scroll position into a list of at most ten entries, which the undo and redo buttons
 * walk through with the undo index. The enabled state of the save button doubles as the
 * unsaved-changes flag checked on close. Clicking a column header opens a drop-down filter that
 * hides rows not matching the chosen value.
 */
using System;
using System.Collections;
using System.Data;
using System.Drawing;
using System.IO;
using System.Media;
using System.Threading;
using System.Windows.Forms;
using System.Text.RegularExpressions;

using Publics;
using DataTables;
using Diagram;

namespace Tool
{
    public partial class liaobiao_Form : Form
    {
        private EssInfo essInfo = new EssInfo();
        private GlobalSetup g_setup = new GlobalSetup();
        /// <summary>
        /// Table settings shared by reference with DetailTable, the diagram window and every child
        /// form opened here, so changes made in those forms are seen by this one.
        /// </summary>
        private TableSetup t_setup = new TableSetup();
        private Methods met = new Methods();
        private DataGridViewEdit edit = new DataGridViewEdit();
        /// <summary>
        /// The single diagram window; it is created on demand and recreated once disposed, so check
        /// IsDisposed before using it.
        /// </summary>
        private DrawDiagram drawDiagram;
        private DetailTable detailTable;

        private DataGridView dgv;
        /// <summary>
        /// Row and column of the last clicked cell, read by the Ctrl shortcuts and the context
        /// menu; -1 until the first click.
        /// </summary>
        private int curRow = -1;
        private int curCol;
        /// <summary>
        /// Filter state: the header column clicked last and its on-screen rectangle. dLeft and dTop
        /// are that rectangle moved into form coordinates, for placing comboBox1 and checkBox1.
        /// </summary>
        private int SelectedCol = 0;
        private Rectangle range = new Rectangle();
        private int dLeft;
        private int dTop;
        private static SoundPlayer player = new SoundPlayer();
        private ContextMenuStrip contextMenuStrip1 = new ContextMenuStrip();

        private ArrayList copyDgvData = new ArrayList();
        private DataTable copyTable = new DataTable();
        private string[] copyArray = new string[2];
        /// <summary>
        /// Undo history: each entry is an ArrayList of [DataTable of grid values, Hashtable of row
        /// index to attr cell Tag, first displayed row index].
        /// </summary>
        private ArrayList temp = new ArrayList();               //撤销
        /// <summary>
        /// Index in temp of the state now shown in the grid; undo and redo move it and SaveTemp
        /// resets it to the newest entry.
        /// </summary>
        private int undo;                                       //按撤销按钮的次数

        //---------------------------------------------

        public liaobiao_Form()
        {
            InitializeComponent();
        }

        private void liaobiao_Form_Load(object sender, EventArgs e)
        {
            comboBox1.Hide();
            checkBox1.Hide();
            dgv = dataGridView1;
            //判断文件夹中是否有设置文件Setup.ini
            object setup = met.BinaryDeserialize(EssInfo.dqszPath + "Setup.ini");
            if (setup != null)
            {
                t_setup = (TableSetup)setup;
                // Row heights under 30 are raised to 44, so a saved value of 20 loads as 44.
                if (t_setup.Lb_hg < 30) t_setup.Lb_hg = 44;
            }
            detailTable = new DetailTable();
            detailTable.t_setup = t_setup;
            // DetailTable must be given its settings and grid before OpenTable, because OpenTable
            // may call detailTable.NewTable when the grid has no columns yet.
            detailTable.CurrentDataGridView(dgv,16);
            OpenTable(t_setup.Open_path);
            KeyPreview = true;
            contextMenuStrip1.ItemClicked += new ToolStripItemClickedEventHandler(contextMenuStrip1_ItemClicked);
            // Baseline snapshot at index 0, so undo can always return to the table as it was
            // loaded.
            SaveTemp();
            button_Undo.Enabled = false;
            button_Rework.Enabled = false;
            // Disabled after loading so that closing without edits asks nothing.
            料表保存.Enabled = false;
        }

        private void liaobiao_Form_FormClosing(object sender, FormClosingEventArgs e)
        {
            // The save button's enabled state is the only record of unsaved changes.
            if (料表保存.Enabled)
            {
                DialogResult msg = MessageBox.Show("料表内容已经修改，是否保存修改？", "是否保存", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Information);
                if (msg == DialogResult.Cancel)
                {
                    e.Cancel = true;
                }
                else if (msg == DialogResult.Yes)
                {
                    // The form still closes after saving; only Cancel keeps it open.
                    料表保存_Click(null, null);
                }
            }
        }

        //保存修改内容的临时文件
        private void SaveTemp()
        {
            // Drops the redo states after the current one. Example: 5 entries (0–4) and undo = 2
            // after two undos; entries 4 and 3 are removed, the new snapshot becomes entry 3 and
            // undo becomes 3.
            while (temp.Count - 1 > undo)       //如果临时文件条数大于修改条数
            {
                temp.RemoveAt(temp.Count - 1);  //就直接把后面的删除
            }
            ArrayList arr_dgv = new ArrayList();
            arr_dgv.Add(met.DataGridViewToDataTable(dataGridView1));
            Hashtable ht = new Hashtable();
            // The last grid row is left out, as in the other loops of this form bounded by
            // RowCount - 1.
            for (int i = 0; i < dataGridView1.RowCount - 1; i++)
            {
                // Tags are not part of the DataTable copy, so they are kept separately, keyed by
                // row index.
                if (dataGridView1["attr", i].Tag != null) ht.Add(i, dataGridView1["attr", i].Tag);
            }
            arr_dgv.Add(ht);
            arr_dgv.Add(dataGridView1.FirstDisplayedScrollingRowIndex);
            temp.Add(arr_dgv);              //把修改的内容保存在临时变量中
            // When an 11th entry arrives the oldest is dropped, and undo ends at 9.
            if (temp.Count > 10) temp.RemoveAt(0);
            undo = temp.Count - 1;          //当前修改状态对应的临时文件指针位置
        }
        //------------------------------------------------------
        //全局快键键 Return 就是 KeyDown(Keys.Return)
        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            // Intercepting at the command-key level catches Enter even while a cell is being
            // edited; returning true stops the grid's own Enter handling, such as moving to the
            // next row.
            if (keyData == Keys.Return)
            {
                detailTable.Keys_Enter();
                return true;
            }
            return base.ProcessCmdKey(ref msg, keyData);
        }

        //给dataGridview设置快捷键
        private void dataGridView1_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Control)
            {
                // ShortcutKey returns true only when it changed the grid; then a snapshot is
                // saved, and redo is disabled because SaveTemp has discarded the redo states.
                if (edit.ShortcutKey(e, dgv, curRow, t_setup.Lb_hg))
                {
                    SaveTemp();
                    button_Undo.Enabled = true;
                    button_Rework.Enabled = false;
                    料表保存.Enabled = true;
                }
            }
        }

        private void dataGridView1_CellPainting(object sender, DataGridViewCellPaintingEventArgs e)
        {
            detailTable.dgv_CellPainting(e);
            // Every cell repaint also repaints the open diagram window, keeping it in step with
            // the grid.
            if (drawDiagram != null && !drawDiagram.IsDisposed) drawDiagram.FormPaint();            
        }
        //输入料表的按键
        private void MainForm_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Sound feedback only when the Kqyybb setting is on; KeyPreview set in Load lets the
            // form see keys typed into the grid.
            if (!t_setup.Kqyybb) return;
            string c = e.KeyChar.ToString();
            // "." is looked up as "o.wav"; any key without a matching file under Sound plays
            // nothing.
            if (c == ".") c = "o";
            string soundPath = Application.StartupPath + @"\Sound\" + c + @".wav";
            if (File.Exists(soundPath))
            {
                player.SoundLocation = soundPath;
                player.LoadAsync();
                player.Play();
            }
        }

        //---------------------------------------------------

        private void dataGridView_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            // DetailTable processes the edited cell first, so the snapshot records the value after
            // that processing.
            detailTable.dgv_CellEndEdit(e.RowIndex,e.ColumnIndex);
            SaveTemp();
            button_Undo.Enabled = true;
            button_Rework.Enabled = false;
        }

        private void dataGridView_CellMouseDown(object sender, DataGridViewCellMouseEventArgs e)
        {
            // Any click on a cell closes an open filter drop-down.
            comboBox1.Hide();
            curRow = e.RowIndex;
            curCol = e.ColumnIndex;
            // Only right-clicks on data rows open the menu; header right-clicks (RowIndex -1) and
            // left clicks go to DetailTable.
            if (e.Button == MouseButtons.Right && e.RowIndex >= 0)
            {
                // DetailTable fills the menu for the clicked cell before it is shown at the mouse
                // position.
                detailTable.ShowContextMenuStrip(contextMenuStrip1, e, curRow, curCol);
                contextMenuStrip1.Show(Control.MousePosition.X, Control.MousePosition.Y);
            }
            else
            {
                detailTable.dgv_CellMouseDown(e.RowIndex,e.ColumnIndex,e.X,e.Y);
            }
        }

        //右键中的快捷菜单键效果
        private void contextMenuStrip1_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {            
            // Items are matched by their visible text; the find-and-replace window is opened
            // modeless on the same grid.
            if (e.ClickedItem.Text == "查找替换")
            {
                SeekReplaceForm srf = new SeekReplaceForm(dgv);
                srf.t_setup = t_setup;
                srf.Show();
                return;
            }
            // Every other item's text is passed to DetailTable as the edit command, together with
            // the clicked cell.
            detailTable.LiaoBiaoBianJi(e.ClickedItem.Text, curRow, curCol,checkBox1);
        }
        //--------------------------------------------------------------

        private void dataGridView_CellDoubleClick(object sender, DataGridViewCellEventArgs e)     //双击钢筋类别时，显示对应的图形
        {
            curRow = e.RowIndex;
            curCol = e.ColumnIndex;
            // Acts only on column 1 of a data row whose leixing cell holds text.
            if (e.ColumnIndex == 1 && e.RowIndex >= 0 && dgv["leixing", curRow].Value != null && dgv["leixing", curRow].Value.ToString() != "")
            {
                // Array passed to SetShapes: [0] leixing, [1] diagram, [2] sizeA, [3] sizeB, [4]
                // row height (default "45"), [5] row index, [6] color.
                string[] str_cankaoLiao = new string[7];
                str_cankaoLiao[0] = dgv["leixing", curRow].Value.ToString();
                str_cankaoLiao[1] = Convert.ToString(dgv["diagram", curRow].Value);  
                str_cankaoLiao[2] = Convert.ToString(dgv["sizeA", curRow].Value);
                str_cankaoLiao[3] = Convert.ToString(dgv["sizeB", curRow].Value);
                str_cankaoLiao[4] = "45";
                str_cankaoLiao[5] = curRow + "";
                str_cankaoLiao[6] = Convert.ToString(dgv["color", curRow].Value);
                if (dgv["attr", curRow].Value != null && dgv["attr", curRow].Value.ToString() != "")
                {
                    string attr = dgv["attr", curRow].Value.ToString();
                    string[] attr_t = attr.Split(';');
                    // The first ';'-separated field of attr gives the height, never below 45.
                    str_cankaoLiao[4] = Math.Max(met.IsNumeric(attr_t[0]), 45) + "";     //行高
                }
                if (drawDiagram == null || drawDiagram.IsDisposed)
                {
                    drawDiagram = new DrawDiagram(dgv);
                    drawDiagram.t_setup = t_setup;
                    drawDiagram.Show();
                }
                else
                {
                    // An already open window is restored and focused, not recreated, so one
                    // diagram window serves all rows.
                    drawDiagram.WindowState = FormWindowState.Normal;
                    drawDiagram.Activate();
                }
                drawDiagram.SetShapes(str_cankaoLiao);
                drawDiagram.FormPaint();
            }
        }

        //----------------------popup 选择区域----------------------
        private void dataGridView1_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            // Wired up only inside OpenTable, so this fires only for edits after a file has been
            // loaded through it.
            料表保存.Enabled = true;
        }
        
        private void dataGridView_RowHeightChanged(object sender, DataGridViewRowEventArgs e)
        {
            detailTable.RowHeightChanged(dgv, e);
        }

        private void comboBox1_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Index 0 is "<<全部>>", which shows every row again.
            if (comboBox1.SelectedIndex == 0)
            {
                for (int i = 0; i <= dataGridView1.RowCount - 1; i++)
                {
                    dataGridView1.Rows[i].Visible = true;
                }
            }
            else
            {
                if (dgv.Columns[SelectedCol].HeaderText == "直径")
                {
                    float fa, fb;
                    // Both filter loops stop at RowCount - 2, leaving the last row visible.
                    for (int i = 0; i <= dataGridView1.RowCount - 2; i++)
                    {
                        // For the 直径 column, cell and chosen item are compared as numbers when
                        // both parse, else as strings; e.g. cell "12.0" matches item 12 since
                        // 12.0f == 12f. Empty cells are always hidden.
                        if (dgv[SelectedCol, i].Value == null ||
                            dgv[SelectedCol, i].Value.ToString() == "" || 
                            !(float.TryParse(dgv[SelectedCol, i].Value.ToString(), out fa) && float.TryParse(comboBox1.SelectedItem.ToString(), out fb) ? fa == fb : dgv[SelectedCol, i].Value.ToString() == comboBox1.SelectedItem.ToString()))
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
                // The check box sits near the top-right of the filtered header cell; clicking it
                // clears the filter.
                checkBox1.Location = new Point(dLeft + range.Width - 18, dTop + 18);
                checkBox1.Checked = true;
                checkBox1.Show();
            }
            comboBox1.Hide();
        }

        //全选
        private void checkBox1_Click(object sender, EventArgs e)
        {
            for (int i = 0; i <= dataGridView1.RowCount - 1; i++)
            {
                dataGridView1.Rows[i].Visible = true;
            }
            checkBox1.Hide();
        }

        private void dataGridView1_ColumnHeaderMouseClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            SelectedCol = e.ColumnIndex;
            // The header rectangle is grid-relative, so the grid's Left and Top are added to place
            // the drop-down 35 pixels below the header within the form.
            range = dataGridView1.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, false);
            dLeft = range.Left + dataGridView1.Left;
            dTop = range.Top + dataGridView1.Top;
            comboBox1.SetBounds(dLeft, dTop + 35, range.Width, range.Height);
            comboBox1.Items.Clear();
            comboBox1.DropDownStyle = ComboBoxStyle.DropDownList; //为combobox选择物品
            comboBox1.Items.Add("<<全部>>");
            //提取数据，创建数组
            System.Collections.Generic.HashSet<string> dgv_data = new System.Collections.Generic.HashSet<string>();
            int i = 0;
            for (i = 0; i < dgv.RowCount - 1; i++)
            {
                if (dgv[SelectedCol, i].Value != null && dgv[SelectedCol, i].Value.ToString() != "")
                {
                    dgv_data.Add(dgv[SelectedCol, i].Value.ToString());
                }
            }
            //对数组进行排序
            string[] Str_Array = new string[dgv_data.Count];
            dgv_data.CopyTo(Str_Array);
            // These four columns sort numeric values by number; all others sort as text.
            if (dgv.Columns[SelectedCol].HeaderText == "总数" + t_setup.Lb_cddw + "钢筋号" || dgv.Columns[SelectedCol].HeaderText == "备注" || dgv.Columns[SelectedCol].HeaderText == "钢筋级别" || dgv.Columns[SelectedCol].HeaderText == "直径")
            {
                //如果对直径这一列进行排序，首先就要把数组里的数据分开，因为数据里有的直径是这种格式的，：12@100@400
                
                System.Collections.Generic.List<float> List_zhijing = new System.Collections.Generic.List<float>();
                System.Collections.Generic.List<string> List_zhijing_e = new System.Collections.Generic.List<string>();
                for (i = 0; i < Str_Array.Length; i++)
                {
                    // Plain decimals such as "8" or "-1.5" count as numeric; values like
                    // "12@100@400" do not.
                    if (Regex.IsMatch(Str_Array[i], @"^(-?\d+)(\.\d+)?$"))    // 浮点型
                    {
                        List_zhijing.Add(float.Parse(Str_Array[i]));
                    }
                    else List_zhijing_e.Add(Str_Array[i]);
                }
                //分类完毕后，进行分开排序
                List_zhijing.Sort();    //浮点型的直径进行排序
                // Numbers come first in ascending order, then non-numeric values in set order.
                // Example: {"12", "8", "12@100@400"} lists 8, 12, "12@100@400". Numbers are added
                // as float objects, so the filter later compares against their float text.
                foreach (float fl in List_zhijing)
                {
                    float str = fl;
                    comboBox1.Items.Add(str);
                }
                foreach (string erro_l in List_zhijing_e)
                {
                    string str = erro_l;
                    comboBox1.Items.Add(str);
                }//非浮点型的直径进行输出
            }
            else//对于非直径的话直接输出就排好序了
            {
                // Text order, so "10" is listed before "8".
                Array.Sort(Str_Array);
                foreach (string Str in Str_Array)
                {
                    string str = Str;
                    comboBox1.Items.Add(str);
                }
            }
            //最后，输出
            comboBox1.Text = "";            
            comboBox1.Show();
        }
        //-----------------------------按钮----------------------------------

        private void 打开料表_Click(object sender, EventArgs e)
        {
            OpenFileDialog ofd = new OpenFileDialog();
            ofd.FileName = "";
            ofd.InitialDirectory = t_setup.Open_path;
            ofd.Filter = "快速料表|*.dat;*.liao";
            if (ofd.ShowDialog(this) == DialogResult.OK)
            {
                // The chosen name is stored before loading, so later saves go to this file's
                // folder.
                t_setup.Open_path = ofd.FileName;
                if (ofd.FileName.Contains(".dat") || ofd.FileName.Contains(".liao"))
                {
                    OpenTable(t_setup.Open_path);
                }
                else
                {
                    MessageBox.Show("请打开料表文件(.dat)或(.liao)。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
            }
        }

        /// <summary>
        /// Fills the grid from a .dat file (a serialized DataTable) or a .liao file (a LiaoBiao
        /// object); a missing file or a table with no rows leaves the grid unchanged.
        /// </summary>
        public void OpenTable(string fileName)
        {
            try
            {
                if (!File.Exists(fileName)) return;
                DataTable dt = new DataTable();
                if (fileName.Contains(".dat"))
                {
                    dt = (DataTable)met.BinaryDeserialize(fileName);
                    int pos = fileName.LastIndexOf("\\");
                    // Shows the file name without folder and its last four characters. Example:
                    // "C:\a\B1.dat" (length 11, last '\' at 4) gives Substring(5, 2) = "B1".
                    textBox1.Text = fileName.Substring(pos + 1, fileName.Length - pos - 5);
                }
                else if (fileName.Contains(".liao"))
                {
                    LiaoBiao liaobiao = (LiaoBiao)met.BinaryDeserialize(fileName);
                    dt = liaobiao.dataTable;
                    // For .liao files the caption is the stored number and name joined by a
                    // full-width comma, not the ';' form the print and upload commands split on.
                    textBox1.Text = liaobiao.number + "，" + liaobiao.name;
                }
                if (dt != null && dt.Rows.Count > 0)
                {
                    // An existing layout is reused by clearing rows; an empty grid is first built
                    // by DetailTable.
                    if (dgv.ColumnCount > 0) dgv.Rows.Clear();
                    else detailTable.NewTable(dgv,16);
                    // Detached while loading so that filling cells does not enable the save
                    // button.
                    dataGridView1.CellValueChanged -= new DataGridViewCellEventHandler(dataGridView1_CellValueChanged);
                    for (int i = 0; i < dt.Rows.Count; i++)
                    {
                        // A failing row shows its message and loading moves on, so one bad row
                        // does not stop the rest.
                        try
                        {
                            dgv.Rows.Add();                            
                            if (!string.IsNullOrEmpty(dt.Rows[i]["attr"].ToString()))
                            {
                                string attr = dt.Rows[i]["attr"].ToString();
                                string[] attr_t = attr.Split(';');
                                // Row height comes from the first ';'-separated field of attr,
                                // never below 30.
                                dgv.Rows[i].Height = Math.Max(met.IsNumeric(attr_t[0]), 30);     //行高
                            }                            
                            for (int j = 0; j < dt.Columns.Count; j++)
                            {
                                dgv[j, i].Value = dt.Rows[i][j].ToString();                                
                            }
                        }
                        catch (Exception ex)
                        {
                            MessageBox.Show(ex.Message);
                        }
                    }
                    dataGridView1.CellValueChanged += new DataGridViewCellEventHandler(dataGridView1_CellValueChanged);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        private void 料表设置_Click(object sender, EventArgs e)
        {
            // Settings need the columns of an opened or new table.
            if (dgv.ColumnCount == 0)
            {
                MessageBox.Show("请先打开或新建一张料表。","提示",MessageBoxButtons.OK,MessageBoxIcon.Information);
                return;
            }
            // Modeless; it receives the same setup objects and DetailTable, so its changes act on
            // this grid directly.
            TableSetupForm tableSetForm = new TableSetupForm(dgv);
            tableSetForm.g_setup = g_setup;
            tableSetForm.t_setup = t_setup;
            tableSetForm.detailTable = detailTable;
            tableSetForm.Show();
        }

        private void 钢筋图形_Click(object sender, EventArgs e)
        {
            if (dgv.RowCount < 1) return;
            if (drawDiagram == null || drawDiagram.IsDisposed)
            {
                drawDiagram = new DrawDiagram(dgv);
                drawDiagram.t_setup = t_setup;
                drawDiagram.Show();
            }
            else
            {
                // Here an open diagram window is maximized, whereas a double-click restores it to
                // normal size.
                drawDiagram.WindowState = FormWindowState.Maximized;
                drawDiagram.Activate();
            }
        }

        private void 汇总料表_Click(object sender, EventArgs e)
        {
            // Fewer than two rows means no data row beyond the last row.
            if (dgv.RowCount < 2) return;
            // Counts and weights are refreshed in the grid before the summary form reads it.
            detailTable.Number_Weight(dgv);
            huizongForm huizFrom = new huizongForm(dgv, dgv);
            huizFrom.g_setup = g_setup;
            huizFrom.t_setup = t_setup;
            huizFrom.detailTable = detailTable;
            huizFrom.Show();            
        }
        //生成料牌
        private void 生成料牌_Click(object sender, EventArgs e)
        {
            if (dgv.RowCount < 2) return;
            Print_Card2 printCard = new Print_Card2();
            printCard.t_setup = t_setup;
            for (int i = 0; i < dgv.RowCount - 1; i++)
            {
                // Renumbers the number column 1..n in the grid itself, so the new numbers stay in
                // the table.
                dgv["number", i].Value = i + 1;
            }
            string[] biaohao = textBox1.Text.Split(';');
            // Caption must be "name;number;page" with the first part exactly 13 characters; for
            // example a 12-character first part is refused before the part count is checked.
            if (biaohao[0].Length != 13)
            {
                MessageBox.Show("请按规范输入结构构件名称和编号,结构构件名称;编号;页码，编号必须为13位。","提示",MessageBoxButtons.OK,MessageBoxIcon.Information);
                return;
            }
            if (biaohao.Length == 3)
            {
                printCard.PrintPriview(dgv, textBox1.Text, null, null);
            }
            else
            {
                MessageBox.Show("请按规范输入结构构件名称和编号,结构构件名称;编号;页码，编号必须为13位，如果需要打印后面的对应的料牌，需要直线代表，如C200;WGZ-SZ32;页码_7", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }
        //打印料表
        private void 打印料表_Click(object sender, EventArgs e)
        {
            if (dgv.RowCount < 2) return;
            Print_Table printTable = new Print_Table();
            printTable.t_setup = t_setup;
            // Printing checks only for three ';'-separated parts, not the 13-character rule.
            string[] biaohao = textBox1.Text.Split(';');
            if (biaohao.Length == 3)
            {
                printTable.PrintPriview(dgv, textBox1.Text, null, null);
            }
            else
            {
                MessageBox.Show("请按规范输入结构构件名称和编号,结构构件名称;编号;页码，编号必须为13位。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        private void 料表保存_Click(object sender, EventArgs e)
        {
            // With no opened file there is no folder to save into, so the table is saved as.
            if (t_setup.Open_path.LastIndexOf("\\") < 0) 料表另存为_Click(null, null);
            else if(textBox1.Text.Trim() != "")
            {
                // Saves into the folder of the last opened file, under the caption text plus
                // ".dat"; an empty caption saves nothing.
                string path = t_setup.Open_path.Substring(0, t_setup.Open_path.LastIndexOf("\\"));
                if (!Directory.Exists(path))
                {
                    Directory.CreateDirectory(path);
                }
                string saveFile = path + "\\" + textBox1.Text + ".dat";
                met.BinarySerialize(saveFile, met.DataGridViewToDataTable(dgv));
                // The settings are written to config.ini in the program folder along with the
                // table.
                met.BinarySerialize(Application.StartupPath + @"\config.ini", t_setup);
            }
        }
        //另存为
        private void 料表另存为_Click(object sender, EventArgs e)
        {
            // With no backslash in Open_path, Math.Max gives an empty starting folder.
            string path = t_setup.Open_path.Substring(0, Math.Max(0, t_setup.Open_path.LastIndexOf("\\")));
            string filename = met.Saveas(path, "序列化文件(*.dat)|*.dat|所有文件(*.*)|*.*", @"D:\", textBox1.Text + ".dat");
            // Saveas signals an invalid name with text containing "无效"; the dialog is then shown
            // again by calling this method anew, and an empty result means the user cancelled.
            if (filename.Contains("无效"))
            {
                MessageBox.Show("请重新输入正确的文件名。","提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                料表另存为_Click(null, null);
            }
            else if (filename != "") 
            {
                met.BinarySerialize(filename, met.DataGridViewToDataTable(dgv));
            }
        }
        //撤销按钮
        private void button_Undo_Click(object sender, EventArgs e)
        {
            // The button is disabled at index 0, so undo does not go below the first snapshot.
            undo -= 1;       //undo计数器，当调用撤销按钮时，自动自减
            ArrayList arr_dgv = (ArrayList)temp[undo];
            
            RestoreTable(arr_dgv, dataGridView1);
            button_Rework.Enabled = true;
            if (undo < 1)
            {
                button_Undo.Enabled = false;
            }
        }
        //重做按钮
        private void button_Rework_Click(object sender, EventArgs e)
        {
            undo += 1;
            ArrayList arr_dgv = (ArrayList)temp[undo];

            RestoreTable(arr_dgv, dataGridView1);
            button_Undo.Enabled = true;
            // Redo is disabled once the newest snapshot is shown.
            if (undo >= temp.Count - 1)
            {
                button_Rework.Enabled = false;
            }
        }
        //恢复过去或未来的明细表数据
        private void RestoreTable(ArrayList arrL, DataGridView dgv)
        {
            if (dataGridView1.RowCount > 1)
                dataGridView1.Rows.Clear();
            DataTable dt = (DataTable)arrL[0];
            int i, j;
            string[] df1;            
            string s_bl;
            for (i = 0; i < dt.Rows.Count; i++)
            {
                try
                {
                    dgv.Rows.Add();
                    if (!string.IsNullOrEmpty(dt.Rows[i]["attr"].ToString()))
                    {
                        s_bl = dt.Rows[i]["attr"].ToString();
                        df1 = s_bl.Split(';');
                        // Restored rows use a 45 floor for height, while OpenTable uses 30.
                        dgv.Rows[i].Height = Math.Max(met.IsNumeric(df1[0]), 45);     //行高              
                    }
                    for (j = 0; j < dt.Columns.Count; j++)
                    {
                        dgv[j, i].Value = dt.Rows[i][j].ToString();
                    }
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.Message);
                }
            }
            // Tags are reapplied by the row indexes they had when saved, which fits because rows
            // are rebuilt in the same order.
            Hashtable ht = (Hashtable)arrL[1];
            if (ht != null)
            {
                foreach (DictionaryEntry de in ht)
                {
                    object o = de.Key;
                    dgv["attr", (int)o].Tag = de.Value;
                }
            }
            // Restores the scroll position saved with the snapshot.
            dataGridView1.FirstDisplayedScrollingRowIndex = (int)arrL[2];
        }
        
        private void 上传数据库_Click(object sender, EventArgs e)
        {
            DataTable dt = new DataTable();
            try
            {
                // Column order matters: the first 16 columns, number through sizeE, are filled by
                // position from grid columns 0–15.
                dt.Columns.Add("number", typeof(string));
                dt.Columns.Add("qujian", typeof(string));
                dt.Columns.Add("gaodu", typeof(string));
                dt.Columns.Add("bianhao", typeof(string));
                dt.Columns.Add("leixing", typeof(string));
                dt.Columns.Add("diagram", typeof(string));
                dt.Columns.Add("color", typeof(string));
                dt.Columns.Add("zhijing", typeof(string));
                dt.Columns.Add("daigendiameter", typeof(int));
                dt.Columns.Add("attr", typeof(string));
                dt.Columns.Add("sizeA", typeof(string));
                dt.Columns.Add("sizeB", typeof(string));
                dt.Columns.Add("sizeC", typeof(int));
                dt.Columns.Add("daizhijing", typeof(float));
                dt.Columns.Add("sizeD", typeof(string));
                dt.Columns.Add("sizeE", typeof(string));
                dt.Columns.Add("bzhujing", typeof(string));
                dt.Columns.Add("liaobiaoID", typeof(string));
                dt.Columns.Add("gongcheng_n", typeof(string));
                dt.Columns.Add("gongcheng_z", typeof(string));
                dt.Columns.Add("length", typeof(string));
                dt.Columns.Add("number2", typeof(string));
                dt.Columns.Add("weight", typeof(string));
                dt.Columns.Add("bianjiao", typeof(string));
                dt.Columns.Add("beizhu", typeof(string));
                dt.Columns.Add("beizhu2", typeof(string));

                // The caption must have a third ';' part with a '_' in it, e.g. "A;B;X_Y" gives
                // gongcheng_n "X" and gongcheng_z "Y"; anything shorter throws and is reported by
                // the catch below.
                string[] biaoqianArray = textBox1.Text.Split(';');
                string[] gongchengzu = biaoqianArray[2].Split('_');
                for (int i = 0; i < dgv.RowCount - 1; i++)
                {
                    // Rows whose column 2 is empty are not uploaded.
                    if (dgv[2, i].Value != null)
                    {
                        DataRow dr = dt.NewRow();
                        for (int j = 0; j < 16; j++)
                        {
                            dr[j] = dgv[j, i].Value;
                        }
                        // Example: first caption part "ABC" and number 7 give liaobiaoID
                        // "ABC0007".
                        dr["liaobiaoID"] = biaoqianArray[0] + dgv["number", i].Value.ToString().PadLeft(4, '0');
                        dr["gongcheng_n"] = gongchengzu[0];
                        dr["gongcheng_z"] = gongchengzu[1];

                        dt.Rows.Add(dr);
                    }
                }
                string[] postData = { "SERVER_PLACEHOLDER", "USER_PLACEHOLDER", "PASSWORD_PLACEHOLDER", "costype" };
                Publics.sql_ sqlConn = new Publics.sql_(postData);
                // All rows go in one bulk insert into tb1_liaobiao; any failure is shown as a
                // message, and the table is disposed either way.
                sqlConn.BulkCopy("tb1_liaobiao", dt);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            dt.Dispose();
        }
    }
}
