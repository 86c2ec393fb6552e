/*
 * Edits a table of columns (pillars) in a DataGridView, saves it as a binary-serialized DataTable
 * in a .PILLM file, and keeps display options in a PillarSetup object serialized under
 * EssInfo.dqszPath. Load builds the grid through PillarTable, applies the saved column-visibility
 * options and reopens the last file. Every edit path records a snapshot in a ten-deep undo list,
 * and the enabled state of the save button serves as the unsaved-changes flag. Toolbar buttons
 * open child forms that share the same grid and setup objects. "生成料表" turns the grid into a detail
 * table, passes it through a licence-state gate, and raises onSetDataTable.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.IO;
using System.Threading;
using System.Windows.Forms;
using WControl;
using Publics;
using Tool;
using Wb_bangzhu;


namespace Pillar
{
    /// <summary>柱子主窗体</summary>
    public partial class PillarForm : Form
    {

        #region 属性

        /// <summary>事件：托指令-材料表</summary>
        public event onSetDataTableEventHandler onSetDataTable;
        /// <summary>
        /// Signature of the handler that receives the detail table built by Compute.ToDetaiTable
        /// when the material-table button passes its checks.
        /// </summary>
        public delegate void onSetDataTableEventHandler(DataTable data);


        /// <summary>
        /// Handed by reference to the settings, pick and change-handling forms and to
        /// Acad.ConnectCAD; its dszdbc text sets the autosave interval in Load.
        /// </summary>
        public  GlobalSetup g_setup = new GlobalSetup();//全局配置对象
        /// <summary>
        /// Replaced by the deserialized copy in Load when one exists, then shared by reference with
        /// pt and every child form, so their changes show up here. xm_bw holds the current project
        /// file path.
        /// </summary>
        PillarSetup p_setup = new PillarSetup();//当前墙体对戏
       
        DataGridViewEdit     edit = new DataGridViewEdit();
        Methods                met = new Methods();
        PillarTable             pt = new PillarTable(); //柱表对象

        /// <summary>
        /// Shows the column-header hints built in dataGridView_MouseDown.
        /// </summary>
        ToolTip  toolTip1               = new ToolTip();//当鼠标悬停触发的控件

        /// <summary>
        /// Rebuilt on every right-click to match the kind of cell that was clicked.
        /// </summary>
        ContextMenuStrip      contextMenuStrip1 = new ContextMenuStrip();//鼠标右键菜单

        /// <summary>
        /// Row clipboard. It is filled by the row-header "全选" and "剪切" items and emptied after a
        /// paste or insert. While it is empty, the row-header menu leaves out "粘贴" and "插入".
        /// </summary>
        ArrayList copyDgvData = new ArrayList();//数据复制板：存储类型行对象的数据，或复制一行数据
        /// <summary>
        /// Cell clipboard, filled by "全选" or "剪切" on a normal column and read by "粘贴".
        /// </summary>
        DataTable copyCell = new DataTable();//单元格复制板，存储表格单元格数据
        /// <summary>
        /// Set by the right-click handler and read later by the menu-click handler. -1 is the
        /// row-header column, 0 is the type column, and the last index is the check-box column.
        /// </summary>
        int curRow, curCol;//当前单元格

        /// <summary>
        /// Alias of dataGridView1. It must be set in the constructor because the Load handlers use
        /// it.
        /// </summary>
        DataGridView dgv;//表格
        /// <summary>
        /// Assigned only when Load reopens the last project.
        /// </summary>
        DataTable dt;//墙表

        /// <summary>
        /// Undo history. Each entry is an ArrayList holding a DataTable snapshot of the grid and
        /// the first displayed row index. SaveTemp keeps at most 10 entries.
        /// </summary>
        ArrayList temp = new ArrayList();//回退复原缓存数据
        /// <summary>
        /// Index into temp of the snapshot the grid currently matches. Undo and redo move it, and
        /// SaveTemp resets it to the newest entry.
        /// </summary>
        int undo;//回退复原位置

        //筛选
        int SelectedCol = 0;//筛选项
        /// <summary>
        /// Display rectangle of the last clicked column header, used to place the filter combo and
        /// the restore check box.
        /// </summary>
        Rectangle range = new Rectangle();
        /// <summary>
        /// Header position in form coordinates: the cell offset plus the grid's own Left and Top.
        /// </summary>
        int dLeft, dTop;

        #endregion


        #region 窗体事件
        /// <summary>构造方法</summary>
        public PillarForm()
        {
            InitializeComponent();
            // Must come after InitializeComponent, which creates dataGridView1.
            dgv = dataGridView1;
        }

        /// <summary>窗体载入</summary>
        private void PillarForm_Load(object sender, EventArgs e)
        {
            // The filter combo and restore check box stay hidden until a header click or a row
            // hide calls for them.
            comboBox2.Hide();
            checkBox1.Hide();
            contextMenuStrip1.ItemClicked += new ToolStripItemClickedEventHandler(contextMenuStrip1_ItemClicked);
            dgv.CellMouseDown += new DataGridViewCellMouseEventHandler(dataGridView_CellMouseDown);
            dgv.MouseDown += new MouseEventHandler(dataGridView_MouseDown);

            // Sets the autosave interval to one minute less than dszdbc, with a floor of one
            // minute. For example, "10" gives max(1,9)*60000 = 540000 ms, and "1" gives 60000 ms.
            // A value of zero or below turns off the timer, which otherwise keeps the designer's
            // 3600000 ms.
            if (met.TextToInt(g_setup.dszdbc) > 0) { timer1.Interval = Math.Max(1, met.TextToInt(g_setup.dszdbc) - 1) * 60000; }
            else timer1.Enabled = false;

            //读取配置
            object ret = met.BinaryDeserialize(EssInfo.dqszPath + PillarSetup.FileName);
            // When no setup can be read, the default PillarSetup created with the field is kept.
            if (ret != null)
            {
                p_setup = (PillarSetup)ret;
            }
            pt.p_setup = p_setup;//同步配置对象, 墙表和配置对象连通，表的操作将影响配置对象
            // Builds the columns first, because the check-box handlers below hide or show columns
            // by fixed index.
            pt.NewTable(dgv);
         
            //复选框产生事件，导致组件被隐藏
            if (p_setup.xskz) this.checkBox_kz.Checked = p_setup.xskz;
            else checkBox_kz_CheckedChanged(null, null);
            // Setting Checked to true fires CheckedChanged, which shows that column group. A false
            // value would leave the box unchanged and fire nothing, so in that case the handler is
            // called directly to hide the group.
            if (p_setup.xsaz) this.checkBox_az.Checked = p_setup.xsaz;
            else checkBox_az_CheckedChanged(null, null);
            if (p_setup.xscj) this.checkBox_cj.Checked = p_setup.xscj;
            else checkBox_cj_CheckedChanged(null, null);
            if (p_setup.xskzbhcl) this.checkBox_kzbhcl.Checked = p_setup.xskzbhcl;
            else checkBox_kzbhcl_CheckedChanged(null, null);
            if (p_setup.xsbcysj) this.checkBox_bcysj.Checked = p_setup.xsbcysj;
            else checkBox_bcysj_CheckedChanged(null, null);

            //打开文件
            if (p_setup.xm_bw != null && p_setup.xm_bw != "" && File.Exists(p_setup.xm_bw))
            {
                // Reopens the last project only when the stored path is not empty and the file
                // exists.
                dt = (DataTable)met.BinaryDeserialize(p_setup.xm_bw);
                if (dt != null)
                {
                    // After loading, every value in the last (selection) column that is not "True"
                    // is forced to false. The loop stops before RowCount-1 to skip the new-row
                    // placeholder.
                    met.DataTableToDataGridView(dt, dgv);
                    int i = dgv.ColumnCount - 1;
                    for (int j = 0; j < dgv.RowCount - 1; j++)
                    {
                        //处理特殊意外工况
                        if (dgv[i, j].Value == null || dgv[i, j].Value.ToString() != "True"){dgv[i, j].Value = false;}
                    }
                }
            }
            else
            {
                // A default path under the startup folder. Because it contains "新柱子", Save
                // redirects to Save As while it is in use.
                p_setup.xm_bw = Application.StartupPath + @"\新柱子.PILLM";
            }

            this.Text = p_setup.xm_bw;

            // Records the loaded table as the first undo entry. Nothing can be undone or saved
            // yet.
            SaveTemp();
            tButton_undo.Enabled = false;
            tButton_rework.Enabled = false;
            tButton_save.Enabled = false;
            // Attached last, so that loading and the check-box handlers above do not mark the
            // table as changed.
            dataGridView1.CellValueChanged += new DataGridViewCellEventHandler(dataGridView1_CellValueChanged);
        }

        /// <summary>窗体关闭询问</summary>
        private void PillarForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            // An enabled save button means there are unsaved changes. Cancel keeps the form open,
            // Yes saves (which may open Save As), and No closes without saving.
            if (tButton_save.Enabled)
            {
                DialogResult marklod = MessageBox.Show("墙表已修改过，是否保存修改内容？", "提示", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Asterisk);
                if (marklod == DialogResult.Cancel) { e.Cancel = true; }
                else if (marklod == DialogResult.Yes) { tButton_save_Click(null, null); }
            }
        }

        /// <summary>编辑结束更新标签行数据</summary>
        public void dataGridView1_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            // Only acts when the edited column has a name and the cell holds a value.
            string v = dgv.Columns[e.ColumnIndex].Name;
            if (v != "" && dgv[e.ColumnIndex, e.RowIndex].Value != null)
            {
                //只处理素材代号列
                string s = "JCZH型号KZZH型号AZZH型号CRZH型号KZZCH型号";
                // The test is a substring match against the concatenated list, so any column name
                // that appears inside it, such as "型号", also has its value upper-cased.
                if (s.Contains(v))//检查输入是大写
                {
                    dgv[e.ColumnIndex, e.RowIndex].Value = dgv[e.ColumnIndex, e.RowIndex].Value.ToString().ToUpper();
                }
                // Each committed edit becomes an undo entry, and the newer snapshots that redo
                // could reach are discarded.
                SaveTemp();
                tButton_undo.Enabled = true;
                tButton_rework.Enabled = false;
            }

        }
        /// <summary>编辑dgv内数据，保存按钮变亮</summary>
        private void dataGridView1_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            // Any cell change marks the table as dirty, which also lets the autosave timer write
            // it.
            tButton_save.Enabled = true;
        }
        #endregion


        #region 功能性代码


        #region 鼠标按下事件
        /// <summary>1.鼠标按下列标题：全选或显示提示</summary>
        private void dataGridView_MouseDown(object sender, MouseEventArgs e)
        {

            // Reacts only to clicks on a column header (row -1). Data cells are handled in
            // CellMouseDown.
            DataGridView.HitTestInfo hi = dgv.HitTest(e.X, e.Y);
            if (hi.ColumnIndex > -1 && hi.RowIndex == -1)
            {
                string v = dgv.Columns[hi.ColumnIndex].HeaderText;
                if (v == "全选")//点击全选按钮
                {
                    int i = dgv.ColumnCount - 1;
                    // The "全选" header toggles the whole selection column based on the first row.
                    // If row 0 is null or "False", every row becomes true; otherwise every row
                    // becomes false.
                    bool s = dgv[i, 0].Value == null || dgv[i, 0].Value.ToString() == "False";
                    for (int j = 0; j < dgv.RowCount - 1; j++)
                    {
                        dgv[i, j].Value = s;
                    }
                }
                else//显示列标题提示
                {
                    string s = "";
                    if (v == "序号") s = "材料表序号";
                    else if (v == "国标图集") s = "类型流水号";
                    else if (v == "所属名称") s = "墙柱梁板等所属图名";
                    else if (v == "墙柱梁板") s = "对应柱复核编号";
                    else if (v == "所在层号") s = "几层柱";
                    else if (v == "所在楼号") s = "几号楼柱";
                    else if (v == "几个柱子") s = "同类柱子数量";
                    else if (v == "混凝土号" || v == "抗震等级") s = "混凝土强度等级";
                    else if (v == "角筋级别") s = "不加编辑超大直径";
                    else if (v == "箍筋级别\n加密区" || v == "箍筋级别\n非加密区") s = "不加编辑超大直径";
                    else if (v == "角筋根数") s = "不含墙柱等构件";
                    else if (v == "放大系数") s = "截面尺寸比例放大";
                    else if (v == "标注处理") s = "如梁顶梁底等";
                    else if (v == "搭接系数") s = "墙柱梁板补偿系数";
                    // Every hint here is a single line, so strArray has one element and the tip
                    // appears at y = 110 - 15 = 95.
                    string[] strArray = s.Split('\n');
                    toolTip1.Show(s, this, e.X, 110 - 15 * strArray.Length);
                }
            }

        }

        /// <summary>2.单元格上方鼠标右键菜单</summary>
        private void dataGridView_CellMouseDown(object sender, DataGridViewCellMouseEventArgs e)
        {
            // Any mouse press on a cell closes an open filter combo.
            comboBox2.Hide();

            // Only right clicks on data rows open the menu. Header-row presses (RowIndex -1) are
            // ignored here.
            if (e.Button == MouseButtons.Right && e.RowIndex >= 0)
            {
                curRow = e.RowIndex; curCol = e.ColumnIndex;//当前行列

                contextMenuStrip1.Items.Clear();//清空右键菜单
                string[] strArray;

                string s;
                ToolStripMenuItem item;
                if (curCol == -1)//所有行
                {
                    // Paste and insert are offered only while the row clipboard holds something.
                    if (copyDgvData.Count == 0)
                    {
                        strArray = new string[] { "全选", "剪切", "插入未标", "隐藏列", "删除列" };
                        foreach (string str in strArray)
                        {
                            item = new ToolStripMenuItem();
                            item.Text = str;
                            contextMenuStrip1.Items.Add(item);
                        }
                    }
                    else
                    {
                        strArray = new string[] { "全选", "剪切", "粘贴", "插入未标", "插入", "隐藏列", "删除列" };
                        foreach (string str in strArray)
                        {
                            item = new ToolStripMenuItem();
                            item.Text = str;
                            contextMenuStrip1.Items.Add(item);
                        }
                    }

                }
                else if (curCol == 0)//类型列
                {
                    // Picking one of these writes it as the type of each selected row.
                    strArray = new string[] { "矩柱", "转角柱", "梯形柱", "异形柱", "圆柱", "Z形柱", "L形柱", "T形柱", "十字柱" };
                    foreach (string str in strArray)
                    {
                        item = new ToolStripMenuItem();
                        item.Text = str;
                        contextMenuStrip1.Items.Add(item);
                    }
                }
                else if (curCol > 0 && curCol < dgv.ColumnCount - 1 && curRow < dgv.RowCount)//需要操作的正常列
                {
                    contextMenuStrip1.Items.Clear();
                    strArray = new string[] { "全选", "剪切", "粘贴", "删除单元", "删除列", "单元求和", "整行求和", "查找替换" };
                    foreach (string str in strArray)
                    {
                        item = new ToolStripMenuItem();
                        item.Text = str;
                        contextMenuStrip1.Items.Add(item);
                    }
                }
                else if (curCol == dgv.ColumnCount - 1)//选择列
                {
                    // The leading space keeps these items from matching the "全选" test in the click
                    // handler, so they go to the selection-column branch instead.
                    strArray = new string[] { " 全选", " 反选" };
                    foreach (string str in strArray)
                    {
                        item = new ToolStripMenuItem();
                        item.Text = str;
                        contextMenuStrip1.Items.Add(item);
                    }
                    contextMenuStrip1.Show(MousePosition.X, MousePosition.Y);
                }
                contextMenuStrip1.Show(MousePosition.X, MousePosition.Y);
            }
        }

        /// <summary>单元格右键菜单操作</summary>
        private void contextMenuStrip1_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            int I = 0;//墙表行号

            // "全选" only copies selected rows (row header) or selected cells (other columns). It
            // returns before the undo snapshot because the grid is unchanged.
            if (e.ClickedItem.Text == "全选")
            {
                if (curCol == -1) copyDgvData = edit.dgvCopySelectedRows(dgv);
                else copyCell = edit.dgvCopySelectedCell(dgv, 0);
                return;
            }
            else if (curCol > -1)//表格内求和运算
            {
                // Sums return early as well, so they do not create an undo entry.
                if (e.ClickedItem.Text == "单元求和") { edit.SumCell(dgv); return; }
                else if (e.ClickedItem.Text == "整行求和") { edit.SumColumn(dgv); return; }
            }

            if (curCol == 0)//类型列操作
            {
                // Writes the clicked type name into column 0 of every row that has a selected
                // cell, one assignment per cell.
                foreach (DataGridViewCell cell in dgv.SelectedCells)
                {
                    I = cell.RowIndex;
                    dgv[0, I].Value = e.ClickedItem.Text;
                }
            }
            else if (curCol == -1)//处理行数据
            {
                if (e.ClickedItem.Text == "剪切")//剪切行
                {
                    // Cut copies the selected rows to the row clipboard before deleting them.
                    copyDgvData = edit.dgvCopySelectedRows(dgv);
                    edit.dgvDeleteSelectedRows(dgv);
                }
                else if (e.ClickedItem.Text == "粘贴")//粘贴行
                {
                    if (copyDgvData.Count == 0) return;
                    edit.dgvPaste(dgv, copyDgvData, 18);
                    // Clearing makes each copied block usable for a single paste or insert.
                    copyDgvData.Clear();
                }
                else if (e.ClickedItem.Text == "插入未标")//插入空行
                {
                    edit.dgvInsertSelectedRows(dgv, 18);
                }
                else if (e.ClickedItem.Text == "插入")//插入行
                {
                    if (copyDgvData.Count == 0) return;
                    edit.dgvInsertCopy(dgv, copyDgvData, 18);
                    copyDgvData.Clear();
                }
                else if (e.ClickedItem.Text == "隐藏列")//隐藏行
                {
                    // After rows are hidden, the restore check box is shown near the row header.
                    // Clicking it makes all rows visible again.
                    edit.dgvHideSelectedRows(dgv);
                    checkBox1.Location = new Point(16, 95);
                    checkBox1.Checked = true;
                    checkBox1.Show();

                }
                else if (e.ClickedItem.Text == "删除列")
                {
                    edit.dgvDeleteSelectedRows(dgv);
                }
            }
            else if (curCol > 0 && curCol < dgv.ColumnCount - 1)//处理单元格数据
            {
                // Cut on a normal column only fills copyCell here; the clearing of the cells is
                // left to dgvCopySelectedCell.
                if (e.ClickedItem.Text == "剪切") copyCell = edit.dgvCopySelectedCell(dgv, 1);
                else if (e.ClickedItem.Text == "粘贴")
                {
                    if (copyCell.Rows.Count == 0) return;
                    edit.dgvPasteCell(dgv, copyCell);
                }
                else if (e.ClickedItem.Text == "删除单元") edit.dgvDeleteSelectedCell(dgv);
                else if (e.ClickedItem.Text == "删除列") edit.dgvDeleteSelectedColumn(dgv);
                else if (e.ClickedItem.Text == "查找替换")
                {
                    // The find-and-replace form is non-modal and works on the same grid.
                    SeekReplaceForm form = new SeekReplaceForm(dgv);
                    form.Show();
                }
            }
            else if (curCol == dgv.ColumnCount - 1)//处理操作数据
            {
                // " 全选" calls False_True with true. Any other item from this menu, which can only
                // be " 反选", calls it with false.
                if (e.ClickedItem.Text == " 全选")
                {
                    edit.False_True(dgv, true);
                }
                else
                {
                    edit.False_True(dgv, false);
                }
            }

            // Every menu action that reaches this point is recorded for undo, and redo is cleared.
            SaveTemp();
            tButton_undo.Enabled = true;
            tButton_rework.Enabled = false;
        }

        #endregion


        #region 工具栏按钮事件
        /// <summary>新建</summary>
        private void tButton_new_Click(object sender, EventArgs e)
        {

            DialogResult marklod = MessageBox.Show("是否新建！", "提示", MessageBoxButtons.OKCancel, MessageBoxIcon.Asterisk);
            if (marklod == DialogResult.Cancel) return;

            // Clears the existing rows, or builds the columns if the grid has none, then resets
            // the path to the default name.
            if (dgv.ColumnCount > 0) dgv.Rows.Clear();
            else pt.NewTable(dgv);
            p_setup.xm_bw = Application.StartupPath + @"\新柱子.PILLM";
            this.Text = p_setup.xm_bw;

            // A new project is saved at once through Save As, so the user picks a real file name.
            tButton_saveas_Click(null, null);
        }
        /// <summary>打开</summary>
        private void tButton_open_Click(object sender, EventArgs e)//打开工程文件
        {
            // The dialog opens in the folder of the current file, which is the path up to and
            // including the last backslash. An empty result means nothing was chosen.
            string path = met.Open(p_setup.xm_bw.Substring(0, p_setup.xm_bw.LastIndexOf(@"\") + 1), "墙柱工程文件|*.PILLM", "Data");
            if (path != "")
            {
                // Detached while the file loads, so the load does not mark the table dirty. The
                // undo history restarts from the opened table.
                dataGridView1.CellValueChanged -= new DataGridViewCellEventHandler(dataGridView1_CellValueChanged);
                if (dgv.RowCount > 1) dgv.Rows.Clear();
                met.DataTableToDataGridView((DataTable)met.BinaryDeserialize(path), dgv);
                p_setup.xm_bw = path;
                this.Text = p_setup.xm_bw;
                temp.Clear();
                undo = 0;
                SaveTemp();
                tButton_undo.Enabled = false;
                tButton_rework.Enabled = false;
                dataGridView1.CellValueChanged += new DataGridViewCellEventHandler(dataGridView1_CellValueChanged);
            }

        }
        /// <summary>保存</summary>
        private void tButton_save_Click(object sender, EventArgs e)//保存工程文件
        {
            // The default path always goes through Save As, so the placeholder file name is never
            // written directly.
            if (p_setup.xm_bw.Contains("新柱子"))
            {
                tButton_saveas_Click(null, null);
            }
            else
            {
                // Writes both the table and the setup, so the setup records this file as the one
                // to reopen at the next Load.
                met.BinarySerialize(p_setup.xm_bw, met.DataGridViewToDataTable(dgv));
                met.BinarySerialize(EssInfo.dqszPath + PillarSetup.FileName, p_setup);
                tButton_save.Enabled = false;
            }
        }
        /// <summary>另存为</summary>
        private void tButton_saveas_Click(object sender, EventArgs e)//另存为
        {
            // Splits the current path into folder and file name. The default suggestion drops the
            // last 6 characters, which is the length of ".PILLM". For example, "新柱子.PILLM" becomes
            // "新柱子".
            string name = p_setup.xm_bw.Substring(p_setup.xm_bw.LastIndexOf(@"\") + 1);
            string path = p_setup.xm_bw.Substring(0, p_setup.xm_bw.LastIndexOf(@"\") + 1);
            string str = met.Saveas(path, "墙柱工程文件|*.PILLM", "Data", name.Substring(0, name.Length - 6));
            // A result containing "男" produces an error message, and the dialog is reopened by
            // calling this method again.
            if (str.Contains("男"))
            {
                MessageBox.Show("输入出现错误！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                tButton_saveas_Click(null, null);
                return;
            }

            // An empty result means the dialog was cancelled and nothing is written.
            if (str != "")
            {
                met.BinarySerialize(str, met.DataGridViewToDataTable(dgv));
                p_setup.xm_bw = str;
                this.Text = p_setup.xm_bw;
                met.BinarySerialize(EssInfo.dqszPath + PillarSetup.FileName, p_setup);
                tButton_save.Enabled = false;
            };
        }
        /// <summary>回退</summary>
        private void tButton_undo_Click(object sender, EventArgs e)
        {
            // Steps back one snapshot. Undo is disabled once index 0, the oldest kept entry, is
            // shown.
            undo--;
            RestoreTable();
            tButton_rework.Enabled = true;
            if (undo < 1)
            {
                tButton_undo.Enabled = false;
            }
        }
        /// <summary>恢复</summary>
        private void tButton_rework_Click(object sender, EventArgs e)
        {
            // Steps forward one snapshot. Redo is disabled once the newest entry (temp.Count - 1)
            // is shown.
            undo++;
            RestoreTable();
            tButton_undo.Enabled = true;
            if (undo >= temp.Count - 1)
            {
                tButton_rework.Enabled = false;
            }
        }
        /// <summary>存储临时副表</summary>
        private void SaveTemp()
        {
            // Discards the snapshots after the current index, then appends the new one. For
            // example, with 5 entries and undo at 2, entries 4 and 3 are removed, the new snapshot
            // becomes index 3, and undo is set to 3.
            while (temp.Count - 1 > undo) { temp.RemoveAt(temp.Count - 1); }//移除为撤销的临时数据
            ArrayList list = new ArrayList();
            list.Add(met.DataGridViewToDataTable(dataGridView1));
            list.Add(dataGridView1.FirstDisplayedScrollingRowIndex);
            temp.Add(list);
            // When the cap is exceeded, the oldest snapshot is dropped, so undo ends at 9.
            if (temp.Count > 10) temp.RemoveAt(0);
            undo = temp.Count - 1;
        }
        /// <summary>回退/复原供UNDO调用，恢复表格和首行号</summary>
        private void RestoreTable()
        {
            // RowCount > 1 means data rows exist besides the new-row placeholder.
            if (dataGridView1.RowCount > 1) dataGridView1.Rows.Clear();
            ArrayList list = (ArrayList)temp[undo];
            met.DataTableToDataGridView((DataTable)list[0], dataGridView1);
            // Scrolls back to the first visible row recorded with the snapshot.
            dataGridView1.FirstDisplayedScrollingRowIndex = (int)list[1];
        }



        /// <summary>设置</summary>
        private void tButton_setup_Click(object sender, EventArgs e)
        {
            // The settings form is modal and edits the same grid and setup objects by reference.
            PillarSetupForm form = new PillarSetupForm(dgv);
            form.p_setup = p_setup;
            form.g_setup = g_setup;
            form.ShowDialog();

        }
        #endregion


        #region 辅助按钮
        /// <summary>帮助用户窗口</summary>
        private void tBoxButton_help_Click(object sender, EventArgs e)
        {
            Form_help help = new Form_help();
            help.FileName = "\\帮助档案\\【T5】钢筋标注\\石墨烯智能钢筋【T5-柱-01】标注-柱表配置.htm";
            help.Show();
        }

        /// <summary>统计数量</summary>
        private void tBoxButton_统计数量_Click(object sender, EventArgs e)
        {
            // Does nothing if the CAD connection fails. The new rows are added where the
            // placeholder was: n is the placeholder's index, so result row i lands at n+i. Result
            // column 0 goes to "类型" and column 5 to "数量".
            Acad hc_cad = new Acad();
            if (!hc_cad.ConnectCAD(g_setup)) return;
            DataTable dt = hc_cad.QuantityStatistics();
            int n = dgv.RowCount - 1;
            for (int i = 0; i < dt.Rows.Count; i++)
            {
                dgv.Rows.Add();
                dgv["类型", i + n].Value = dt.Rows[i][0].ToString();
                dgv["数量", i + n].Value = dt.Rows[i][5].ToString();
            }
            hc_cad.SetWindow(1);
        }

        /// <summary>
        /// Appends one row per picked label. The type is the "文本" and "编号" fields joined together,
        /// and the count is always 1.
        /// </summary>
        private void tBoxButton_拾取编号_Click(object sender, EventArgs e)
        {
            Acad hc_cad = new Acad();
            if (!hc_cad.ConnectCAD(g_setup)) return;
            DataTable dt = hc_cad.PickNumber();
            int n = dgv.RowCount - 1;
            for (int i = 0; i < dt.Rows.Count; i++)
            {
                dgv.Rows.Add();
                dgv["类型", i + n].Value = dt.Rows[i]["文本"].ToString() + dt.Rows[i]["编号"].ToString();

                dgv["数量", i + n].Value = 1;
            }

            hc_cad.SetWindow(1);//恢复窗体
        }

        /// <summary>拾取数据</summary>
        private void tBoxButton_拾取数据_Click(object sender, EventArgs e)
        {
            PillarPickData ppd = new PillarPickData(dgv);
            ppd.p_setup = p_setup;
            ppd.g_setup = g_setup;
            // The pick form is modal, so the save that follows writes what it added; with the
            // default path this opens Save As.
            ppd.ShowDialog();
            tButton_save_Click(null, null);
        }

        /// <summary>柱筋长度</summary>
        private void tBoxButton_柱筋长度_Click(object sender, EventArgs e)
        {

            // Takes a snapshot before opening the non-modal form that edits the grid, so undo can
            // return to the state before its changes.
            SaveTemp();
            tButton_undo.Enabled = true;
            tButton_rework.Enabled = false;
            Form_zja frm = new Form_zja(dgv);
            frm.p_setup = p_setup;

            frm.Show();

        }

        /// <summary>查看数据</summary>
        private void tBoxButton_查看数据_Click(object sender, EventArgs e)
        {
            // Same pattern as the rebar-length button: snapshot first, then a non-modal form
            // working on the shared grid.
            SaveTemp();
            tButton_undo.Enabled = true;
            tButton_rework.Enabled = false;
            Form_cksj frm = new Form_cksj(dgv);
            frm.p_setup = p_setup;
            frm.Show();
        }

        /// <summary>变化数据处理</summary>
        private void tBoxButton_变化处理_Click(object sender, EventArgs e)
        {
            // Snapshot first, then the non-modal form that receives both setup objects.
            SaveTemp();
            tButton_undo.Enabled = true;
            tButton_rework.Enabled = false;
            Form_bhsjcl frm = new Form_bhsjcl(dgv);
            frm.p_setup = p_setup;
            frm.g_setup = g_setup;
            frm.Show();

        }
        #endregion


        #region 混杂代码


        /// <summary>料表</summary>
        private void tBoxButton_生成料表_Click(object sender, EventArgs e)
        {
            Compute comput = new Compute();
            comput.g_setup = g_setup;
            comput.p_setup = p_setup;
            // Before computing, rows with an empty type become "矩柱" and rows with an empty "保护层"
            // take p_setup.mgcs. These defaults are written into the grid itself.
            for (int i = 0; i < dgv.RowCount - 1; i++)
            {
                if (dgv[0, i].Value == null || dgv[0, i].Value.ToString() == "")
                {
                    dgv[0, i].Value = "矩柱";
                }
                if (dgv["保护层", i].Value == null || dgv["保护层", i].Value.ToString() == "")
                {
                    dgv["保护层", i].Value = p_setup.mgcs;
                }
            }
            DataTable data = comput.ToDetaiTable(met.DataGridViewToDataTable(dgv));
            // Large outputs (more than 20 detail rows or more than 10 grid rows) go through the
            // licence-state checks before the table is handed on. Smaller ones skip them.
            if (data.Rows.Count > 20 || dataGridView1.RowCount > 10)
            {

                // In state 0, a dongle check runs: a network check when versions is "jmt2.0",
                // otherwise a local port check. A failed check shows a message and stops.
                if (EssInfo.state == 0)
                {
                    try
                    {
                        //获取加密锁的相关信息
                        if (EssInfo.versions == "jmt2.0")
                        {
                            softkey a = new softkey();
                            int port = 3001;
                            a.ServerConnect(EssInfo.LAN_Ip, port);
                            a.Ini();
                            if (!a.CheckKey())
                            {
                                MessageBox.Show("加密锁校验失败，软件未成功开启！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                                return;
                            }
                        }
                        else
                        {

                            //单机模式
                            Tws key = new Tws();
                            string hidCustomerName = "";//客户信息
                            int result = key.FindPort(0, ref hidCustomerName);
                            if (result != 0)
                            {
                                MessageBox.Show("加密锁校验失败，软件未成功开启！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                                return;
                            }
                        }

                    }
                    catch
                    { }
                }
                else
                {
                    // Any nonzero state stops here for large outputs. In state 3 a message
                    // explains which limit was hit: for example, 25 detail rows show the 20-row
                    // notice.
                    if (EssInfo.state == 3)//试用版
                    {
                        if (data.Rows.Count > 20)
                        {
                            MessageBox.Show("试用只可以生成20行钢筋明细！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                        }
                        else if (dataGridView1.RowCount > 10)
                        {
                            MessageBox.Show("试用只可以编辑10行墙表！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                        }
                    }
                    return;
                }
            }
            // Hands the detail table to the subscriber, then minimizes this form.
            onSetDataTable(data);//料表数据
            this.WindowState = FormWindowState.Minimized;

        }


        /// <summary>隐藏抗震相关</summary>
        private void checkBox_kz_CheckedChanged(object sender, EventArgs e)
        {
            // Each check box stores its flag in p_setup, which Save writes out, and shows or hides
            // a fixed range of columns by index. Here the range is columns 6 to 10.
            p_setup.xskz = checkBox_kz.Checked;
            for (int i = 6; i < 11; i++)
            {
                dgv.Columns[i].Visible = checkBox_kz.Checked;
            }
        }
        /// <summary>隐藏暗柱相关</summary>
        private void checkBox_az_CheckedChanged(object sender, EventArgs e)
        {
            // Columns 14 and 15.
            p_setup.xsaz = checkBox_az.Checked;
            for (int i = 14; i < 16; i++)
            {
                dgv.Columns[i].Visible = checkBox_az.Checked;
            }
        }
        /// <summary>隐藏抗震相关</summary>
        private void checkBox_cj_CheckedChanged(object sender, EventArgs e)
        {
            // Columns 16 to 21.
            p_setup.xscj = checkBox_cj.Checked;
            for (int i = 16; i < 22; i++)
            {
                dgv.Columns[i].Visible = checkBox_cj.Checked;
            }
        }
        /// <summary>不标出处理</summary>
        private void checkBox_kzbhcl_CheckedChanged(object sender, EventArgs e)
        {
            // Columns 25 to 31.
            p_setup.xskzbhcl = checkBox_kzbhcl.Checked;
            for (int i = 25; i < 32; i++)
            {
                dgv.Columns[i].Visible = checkBox_kzbhcl.Checked;
            }
        }
        /// <summary>不标出处理</summary>
        private void checkBox_bcysj_CheckedChanged(object sender, EventArgs e)
        {
            p_setup.xsbcysj = checkBox_bcysj.Checked;
            // A non-contiguous set of six columns, listed by index.
            int[] I = { 13, 22, 23, 24, 33, 34 };
            for (int i = 0; i < I.Length; i++)
            {
                dgv.Columns[I[i]].Visible = checkBox_bcysj.Checked;
            }
        }

        /// <summary>自动计时器，保证数据安全</summary>
        private void timer1_Tick(object sender, EventArgs e)
        {
            // Autosaves only when there are unsaved changes. With the default path this opens the
            // Save As dialog.
            if (tButton_save.Enabled) { tButton_save_Click(null, null); }
        }

        /// <summary>忽略单元格数据的错误提示</summary>
        private void dataGridView1_DataError(object sender, DataGridViewDataErrorEventArgs e)
        {
            // Handling DataError stops the grid's default error dialog. For the selection column,
            // a value other than "1" is replaced with "0".
            if (e.ColumnIndex == dgv.ColumnCount - 1)
            {

                int i = e.RowIndex;
                int j = dgv.ColumnCount - 1;
                if (i > -1 && i < dgv.RowCount)
                {
                    if (dgv[j, i].Value == null || dgv[j, i].Value.ToString() != "1")
                    {
                        dgv[j, i].Value = "0";
                    }
                }
            }

        }


        #endregion


        #region 筛选

        /// <summary>筛选代码</summary>
        private void comboBox2_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Index 0 is "全部" and shows every row. Any other choice hides rows whose value in
            // SelectedCol differs from the chosen text.
            if (comboBox2.SelectedIndex == 0)
            {
                //显示所有行
                for (int i = 0; i <= dataGridView1.RowCount - 1; i++)
                {
                    dataGridView1.Rows[i].Visible = true;
                }
            }
            else
            {
                //隐藏行
                for (int i = 0; i <= dataGridView1.RowCount - 2; i++)
                {
                    if (dgv[SelectedCol, i].Value == null || dgv[SelectedCol, i].Value.ToString() != comboBox2.SelectedItem.ToString())
                    {
                        dgv.Rows[i].Visible = false;
                    }
                    else
                    {
                        dgv.Rows[i].Visible = true;
                    }
                }
                // The restore check box sits at the right edge of the filtered header, 18 px down.
                // Clicking it shows all rows again.
                checkBox1.Location = new Point(dLeft + range.Width - 18, dTop + 18);
                checkBox1.Checked = true;
                checkBox1.Show();
            }
            comboBox2.Hide();
        }

        /// <summary>复选框</summary>
        private void checkBox1_Click(object sender, EventArgs e)
        {
            // Makes every row visible, undoing a filter or a row hide.
            for (int i = 0; i <= dataGridView1.RowCount - 1; i++)
            {
                dataGridView1.Rows[i].Visible = true;
            }
            checkBox1.Hide();
        }

        #endregion
        private void dataGridView1_ColumnHeaderMouseClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            // Remembers the clicked column for the filter and places the filter combo 32 px below
            // the header's top edge, at the header's width.
            SelectedCol = e.ColumnIndex ;//得到选中的列
           
            range = dataGridView1.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, false);
             dLeft = range.Left + dataGridView1.Left;
            dTop = range.Top + dataGridView1.Top;
            comboBox2.SetBounds(dLeft, dTop + 32, range.Width, range.Height);
            comboBox2.Items.Clear();
            comboBox2.DropDownStyle = ComboBoxStyle.DropDownList;
            comboBox2.Items.Add("全部");

            // The combo offers "全部" followed by the column's distinct non-empty values, sorted.
            // For example, "KZ2", "KZ1" and "KZ1" give "全部", "KZ1", "KZ2".
            HashSet<string> hashSet = new HashSet<string>();
            for (int i = 0; i < dgv.RowCount - 1; i++)
            {
                if (dgv[SelectedCol, i].Value != null && dgv[SelectedCol, i].Value.ToString() != "")
                {
                    hashSet.Add(dgv[SelectedCol, i].Value.ToString());
                }
            }
            string[] ss = new string[hashSet.Count];
            hashSet.CopyTo(ss);
            Array.Sort(ss);
            foreach (string s in ss)
            {
                comboBox2.Items.Add(s);
            }

            comboBox2.Text = "";

            comboBox2.Show();

        }
        #region 特殊情况

        /// <summary>释放资源</summary>
        protected override void Dispose(bool disposing)
        {
            // Disposes the designer's component container, which holds timer1, before the base
            // form disposes.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }





        #endregion

        private void comboBox1_Click(object sender, EventArgs e)
        {
           


            // The list is rebuilt on each click from the distinct non-null "保护层" values, in
            // HashSet order rather than sorted, after "全部".
            HashSet<string> hashSet = new HashSet<string>();
            for (int i = 0; i < dgv.RowCount - 1; i++)
            {
                if (dataGridView1["保护层", i].Value!=null)
                {
                    hashSet.Add(dataGridView1["保护层", i].Value.ToString());
                }
            }
            comboBox1.Items.Clear();
            comboBox1.Items.Add("全部");
            foreach (string s in hashSet)
            {
                comboBox1.Items.Add(s);
            }
        }

        private void comboBox1_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Marks the selection column true for rows whose "保护层" equals the chosen value, or for
            // every row with a value when "全部" is chosen. Rows with a null cover value are always
            // marked false.
            int i = dgv.ColumnCount - 1;

            for (int j = 0; j < dgv.RowCount - 1; j++)
            {

                if (dgv["保护层", j].Value != null && (comboBox1.Text == "全部" || dgv["保护层", j].Value.ToString() == comboBox1.Text))
                {
                    
                    dgv[i, j].Value = true;
                }
                else  dgv[i, j].Value = false;

            }
        }

        

        
        #endregion






    }
}
