/*
 * Runs a two-grid editor for floor slab bar tables. dataGridView1 and dataGridView2 are filled by
 * picking helpers (BanCyvatix, FuCyvatix, FenBuCyvatix, TongChangCyvatix, DuoXianDuan, ImportData)
 * and by direct editing through a shared right-click menu and per-column filters. On save, both
 * grids become DataTables and are binary-serialized together as a two-element ArrayList, while
 * FloorSetup goes separately to Floor_data.ini under EssInfo.dqszPath. Cell edits and menu actions
 * push snapshots onto a ten-entry undo list. The save button's Enabled state serves as the
 * unsaved-changes flag read by closing, the auto-save timer and saving. Generating the material
 * list runs Ban's converters over both grids and hands the result to the host through the two
 * events.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using Publics;
using System.IO;
using System.Threading;
using Tool;
using WControl;

namespace Floor
{
    public class FloorForm : Form
    {
        /// <summary>
        /// Raised once per material-list generation with the combined detail table; it is invoked
        /// without a null check, so a subscriber must be attached before 生成料表 is clicked.
        /// </summary>
        public event onSetDataTableEventHandler onSetDataTable;

        /// <summary>
        /// Raised after the detail table, and only when the YXDB passes produced at least one
        /// entry.
        /// </summary>
        public event onSetArrayListEventHandler onSetArrayList;

        /// <summary>
        /// Must be assigned before the form is shown, because FloorForm_Load reads g_setup.dszdbc
        /// to set the auto-save interval and every picking helper receives this object.
        /// </summary>
        public GlobalSetup g_setup;
        private ContextMenuStrip contextMenuStrip1 = new ContextMenuStrip();
        private ToolTip toolTip1 = new ToolTip();
        /// <summary>
        /// Grid-editing helper behind every context-menu action (copy, paste, insert, delete, hide,
        /// sum, True/False fill).
        /// </summary>
        private DataGridViewEdit edit = new DataGridViewEdit();
        private Methods met = new Methods();
        private DataTable tb = new DataTable();
        /// <summary>
        /// Persisted settings; xm_bw holds the path of the open project file and fgkkd the splitter
        /// distance, and the whole object is rewritten to Floor_data.ini on each save.
        /// </summary>
        private FloorSetup f_setup = new FloorSetup();
        /// <summary>
        /// Builds the column layouts of the two grids when they have no columns yet.
        /// </summary>
        private FloorTable ft = new FloorTable();
        private DataGridView dgv_gjb;//From构造
        /// <summary>
        /// Row clipboard filled by dgvCopySelectedRows; while it is empty, the row-header menu
        /// omits the paste entries, and it is cleared after each paste so a copy pastes once.
        /// </summary>
        private ArrayList copyDgvData = new ArrayList();
        /// <summary>
        /// Cell clipboard from dgvCopySelectedCell; it carries a ColumnIndex column that 粘贴列
        /// rewrites to retarget the paste.
        /// </summary>
        private DataTable copyCell = new DataTable();
        /// <summary>
        /// Row of the last right-click; curCol is -1 when the click was on the row header, which
        /// selects the row-mode menu.
        /// </summary>
        private int curRow;
        private int curCol;
        /// <summary>
        /// The grid most recently clicked, set by the mouse-down and header-click handlers.
        /// Cell-end-edit, menu and filter handlers all act on it rather than on their sender, so
        /// they rely on a preceding click on the same grid.
        /// </summary>
        private DataGridView dgv;
        /// <summary>
        /// Undo snapshots, oldest first. Each entry is an ArrayList of [grid1 table, grid2 table,
        /// grid1 first visible row, grid2 first visible row], capped at ten entries.
        /// </summary>
        private ArrayList temp = new ArrayList();
        /// <summary>
        /// Index into temp of the snapshot currently shown; entries above it are redo states.
        /// </summary>
        private int undo = 0;
        /// <summary>
        /// Column index and header rectangle captured by the last header click; the filter combos
        /// read SelectedCol to compare values, and dLeft/dTop to place the reset checkbox.
        /// </summary>
        private int SelectedCol = 0;
        private Rectangle range = new Rectangle();
        private int dLeft;
        private int dTop;

        private System.ComponentModel.IContainer components = null;
        private SplitContainer splitContainer1;
        private DataGridView dataGridView1;
        private DataGridView dataGridView2;
        private TooLBoxs tooLBoxs1;
        private TooLBoxButton tBoxButton_生成料表;
        private TooLBoxButton tBoxButton_板负筋;
        private TooLBoxButton tBoxButton_方形板;
        private TooLBoxButton tButton_setup;
        private TooLBoxButton tButton_rework;
        private TooLBoxButton tButton_undo;
        private TooLBoxButton tButton_open;
        private TooLBoxButton tButton_saveas;
        private TooLBoxButton tButton_save;
        private TooLBoxButton tButton_new;
        private TooLBoxButton tBoxButton_温度筋;
        private TooLBoxButton tBoxButton_分布筋;
        private TooLBoxButton tBoxButton_通长筋;
        private TooLBoxButton tButton_拾取多线段数据;
        private TooLBoxButton tButton_异形板布筋;
        private TooLBoxButton tBoxButton_输入数据;
        private System.Windows.Forms.Timer timer1;
        private TooLBoxButton tBoxButton_help;
        private TooLBoxButton tButton_拾取弧线数据;
        private TooLBoxButton tBoxButton_双向通长;
        private ComboBox comboBox2;
        private CheckBox checkBox1;
        private CheckBox checkBox2;
        private ComboBox comboBox1;
        private TooLBoxButton tBoxButton_梯形板;
        private TooLBoxButton tBoxButton_L型板;

        /// <summary>
        /// Keeps the grid passed by the caller in dgv_gjb; the rest of the form works only on its
        /// own two designer grids.
        /// </summary>
        public FloorForm(DataGridView dataGridView1)
        {
            InitializeComponent();
            dgv_gjb = dataGridView1;
        }

        /// <summary>
        /// 界面载入
        /// </summary>
        private void FloorForm_Load(object sender, EventArgs e)
        {
            // The steps run in a required order. The filter controls are hidden and handlers are
            // wired to both grids, the timer is configured, and settings are loaded. Then the
            // column layouts are built before OpenFile fills rows. The final SaveTemp creates
            // snapshot 0 so undo has a base state.
            try
            {
                comboBox1.Hide();
                comboBox2.Hide();
                checkBox1.Hide();
                checkBox2.Hide();
                dgv = this.dataGridView1;
                // The menu handler is attached once here, while the grid handlers are attached to
                // each grid in turn by reusing the dgv field; after Load, dgv is later overwritten
                // by OpenFile or by the user's first click.
                this.contextMenuStrip1.ItemClicked += new System.Windows.Forms.ToolStripItemClickedEventHandler(this.contextMenuStrip1_ItemClicked);
                dgv.CellMouseDown += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.dataGridView_CellMouseDown);
                dgv.CellEndEdit += new System.Windows.Forms.DataGridViewCellEventHandler(this.dataGridView_CellEndEdit);
                dgv.MouseDown += new System.Windows.Forms.MouseEventHandler(this.dataGridView_MouseDown);
                dgv.ColumnHeaderMouseClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.dataGridView1_ColumnHeaderMouseClick);
                dgv = this.dataGridView2;
                dgv.CellMouseDown += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.dataGridView_CellMouseDown);
                dgv.CellEndEdit += new System.Windows.Forms.DataGridViewCellEventHandler(this.dataGridView_CellEndEdit);
                dgv.MouseDown += new System.Windows.Forms.MouseEventHandler(this.dataGridView_MouseDown);
                dgv.ColumnHeaderMouseClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.dataGridView2_ColumnHeaderMouseClick);
                // dszdbc is an interval in minutes; fires one minute early with a floor of one
                // minute. Example: "5" gives Max(1,4)*60000 = 240000 ms, "1" gives 60000 ms, and
                // zero or less disables the timer that the designer starts at one hour.
                if (met.TextToInt(g_setup.dszdbc) > 0)
                    timer1.Interval = Math.Max(1, met.TextToInt(g_setup.dszdbc) - 1) * 60000;
                else
                    timer1.Enabled = false;
                // Returns null when no stored settings can be read, in which case the default
                // FloorSetup created with the field is kept.
                object Temp = met.BinaryDeserialize(EssInfo.dqszPath + "\\Floor_data.ini");
                if (Temp != null)
                {
                    f_setup = (FloorSetup)Temp;
                    if (f_setup.fgkkd > 50)//SplitContainer小于50像素报错
                        splitContainer1.SplitterDistance = f_setup.fgkkd;
                }
                //兼容之前老版本
                f_setup.xbl = 1;
                f_setup.ybl = 1;

                //LoadDataGridView1
                ft.NewBanCyvatixBiao(dataGridView1);
                //LoadDataGridView2
                ft.NewBanFuCyvatixBiao(dataGridView2);
                // Reopens the last project only if its file still exists; otherwise points xm_bw
                // at the 未命名 placeholder in the startup folder, which makes the next save go
                // through save-as.
                if (f_setup.xm_bw != null && f_setup.xm_bw != "" && File.Exists(f_setup.xm_bw))
                {
                    OpenFile(f_setup.xm_bw);
                }
                else
                {
                    f_setup.xm_bw = Application.StartupPath + String.Format(@"\{0}.ztzbbw", "未命名");
                }
                this.Text = f_setup.xm_bw;
                SaveTemp();
            }
            catch (Exception err)
            {
                // Any failure during load is only reported, leaving the form open with whatever
                // was initialized before the exception.
                MessageBox.Show(err.Message, "提示：", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        /// <summary>
        /// 界面关闭
        /// </summary>
        private void FloorForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            // An enabled save button means there are unsaved edits. Cancel keeps the form open,
            // and Yes saves (an untitled project first opens the save-as dialog). No closes
            // without saving.
            if (tButton_save.Enabled)
            {
                DialogResult x = MessageBox.Show("数据未保存,是否保存？", "提示：", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Information);
                if (x == DialogResult.Cancel)
                {
                    e.Cancel = true;
                } 
                else if (x == DialogResult.Yes)
                {
                    this.tButton_save_Click(null, null);
                }
                
            } 
        }

        /// <summary>
        /// CellSetFalse
        /// </summary>
        private void CellSetValue(DataGridView dgv, int col)
        {
            // Replaces null cells in column col with boolean false, including the grid's last row.
            for (int i = 0; i < dgv.Rows.Count; i++)
            {
                if (dgv[col, i].Value == null)
                {
                    dgv[col, i].Value = false;
                }
            }
        }

        /// <summary>
        ///**************************************菜单栏**************************************
        /// </summary>

        /// <summary>
        /// 新建
        /// </summary>
        private void tButton_new_Click(object sender, EventArgs e)
        {
            // Cancel leaves everything untouched; OK clears both grids' rows (or builds their
            // columns if none exist), resets the path to the untitled placeholder and immediately
            // opens save-as.
            DialogResult dlgr = MessageBox.Show("确定新建吗？（将清空当前工作区内容）", "提示：", MessageBoxButtons.OKCancel, MessageBoxIcon.Information);
            if (dlgr == DialogResult.Cancel)
                return; 


            if (dataGridView1.ColumnCount > 0)
                dataGridView1.Rows.Clear();
            else
                ft.NewBanCyvatixBiao(dataGridView1);
            if (dataGridView2.ColumnCount > 0)
                dataGridView2.Rows.Clear();
            else
                ft.NewBanFuCyvatixBiao(dataGridView2);

            this.f_setup.xm_bw = Application.StartupPath + String.Format(@"\{0}.ztzbbw", "未命名");
            this.Text = this.f_setup.xm_bw;
            this.tButton_saveas_Click(null, null);
        }

        /// <summary>
        /// 打开
        /// </summary>
        private void tButton_open_Click(object sender, EventArgs e)
        {
            // Starts the dialog in the folder of the current project: the substring up to and
            // including the last backslash. An empty result means the user cancelled.
            String FangshiName = met.Open(f_setup.xm_bw.Substring(0, f_setup.xm_bw.LastIndexOf("\\") + 1), "楼板文件(*.ztzbbw)|*.ztzbbw", "");
            if (FangshiName != "")
            {
                this.OpenFile(FangshiName);
                this.f_setup.xm_bw = FangshiName;
                this.Text = this.f_setup.xm_bw;
            }
        }

        /// <summary>
        /// 打开文件
        /// </summary>
        private void OpenFile(string fileName)
        {
            // Rows are cleared rather than rebuilt when columns exist, so the loaded tables must
            // match the column layouts that NewBanCyvatixBiao and NewBanFuCyvatixBiao create.
            if (dataGridView1.ColumnCount > 0)
                dataGridView1.Rows.Clear();
            else
                ft.NewBanCyvatixBiao(dataGridView1);
            if (dataGridView2.ColumnCount > 0)
                dataGridView2.Rows.Clear();
            else
                ft.NewBanFuCyvatixBiao(dataGridView2);

            // The file holds an ArrayList whose element 0 is grid1's table and element 1 is
            // grid2's, the same order tButton_save_Click and tButton_saveas_Click write.
            ArrayList myList = (ArrayList)met.BinaryDeserialize(fileName);
           met.DataTableToDataGridView((DataTable)myList[0],dataGridView1);
           met.DataTableToDataGridView((DataTable)myList[1], dataGridView2);

            //板筋表删除设置为False
            for (int j = 0; j < 2; j++)
            {
                if (j == 0)
                    dgv = dataGridView2;
                if (j == 1)
                    dgv = dataGridView1;

                int col3 = dgv.ColumnCount - 1;
                for (int i = 0; i < dgv.RowCount - 1; i++)
                {
                    if (Ban.Kept(dgv, i))
                    {
                        dgv[col3, i].Value = "False";
                    }
                }
            }
            f_setup.xm_bw = fileName;
            this.Text = f_setup.xm_bw;
            // Opening a file discards the undo history and makes the loaded state snapshot 0. With
            // temp emptied, SaveTemp's trimming loop does nothing, and it adds one entry and sets
            // undo to 0. The save button is disabled because the grids now match the file.
            temp.Clear();
            this.SaveTemp();
            this.tButton_undo.Enabled = false;
            this.tButton_rework.Enabled = false;
            this.tButton_save.Enabled = false;

        }

        /// <summary>
        /// 保存
        /// </summary>
        private void tButton_save_Click(object sender, EventArgs e)
        {
            // Any path that still contains the untitled placeholder name is routed to save-as, so
            // an unnamed project is never written silently under the startup folder.
            if (f_setup.xm_bw.Contains("未命名"))
            {
                this.tButton_saveas_Click(null, null);
            }
            else
            {
                ArrayList tables = new ArrayList();
                tables.Add(met.DataGridViewToDataTable(dataGridView1));
                tables.Add(met.DataGridViewToDataTable(dataGridView2));
                // The project file and the settings file are written together, so the splitter
                // width and current path persist alongside the data.
                met.BinarySerialize(f_setup.xm_bw, tables);
                met.BinarySerialize(EssInfo.dqszPath + "\\Floor_data.ini", f_setup);
                this.tButton_save.Enabled = false;

            }
        }

        /// <summary>
        /// 另存为
        /// </summary>
        private void tButton_saveas_Click(object sender, EventArgs e)
        {
            // Splits the current path at its last backslash into the folder (keeping the trailing
            // backslash) and the file name, whose extension is stripped to prefill the dialog.
            string openFilename = f_setup.xm_bw.Substring(f_setup.xm_bw.LastIndexOf("\\") + 1);
            string openFilepath = f_setup.xm_bw.Substring(0, f_setup.xm_bw.LastIndexOf("\\") + 1);
            string czWenjian = met.Saveas(openFilepath, "楼板文件(*.ztzbbw)|*.ztzbbw", ".ztzbbw", Path.GetFileNameWithoutExtension(openFilename));
            // The check matches any path segment starting with bjs, not only the file name. When
            // it matches, the message is shown and the dialog reopens recursively until the user
            // picks another name or cancels; an empty string means cancel and nothing is written.
            if (czWenjian.Contains("\\bjs"))
            {
                MessageBox.Show("文件名不能以bjs开头！", "提示：", MessageBoxButtons.OK, MessageBoxIcon.Information);
                this.tButton_saveas_Click(null, null);
            }
            else if (czWenjian != "")
            {
                ArrayList tables = new ArrayList();
                tables.Add(met.DataGridViewToDataTable(dataGridView1));
                tables.Add(met.DataGridViewToDataTable(dataGridView2));
                met.BinarySerialize(czWenjian, tables);


                f_setup.xm_bw = czWenjian;
                this.Text = f_setup.xm_bw;
                
                met.BinarySerialize(EssInfo.dqszPath + "\\Floor_data.ini", f_setup);
                this.tButton_save.Enabled = false;
            }
        }

        /// <summary>
        /// 恢复
        /// </summary>
        private void tButton_undo_Click(object sender, EventArgs e)
        {
            // Steps one snapshot back and redisplays it; once the index reaches 0 there is nothing
            // older, so undo is disabled. Redo becomes available because the newer snapshot is
            // still in temp.
            undo--;
            RestoreTable();
            this.tButton_rework.Enabled = true;
            if (undo < 1)
            {
                this.tButton_undo.Enabled = false;
            }
        }

        /// <summary>
        /// 重做
        /// </summary>
        private void tButton_rework_Click(object sender, EventArgs e)
        {
            // Steps one snapshot forward; when the index reaches the last entry (temp.Count - 1),
            // redo is disabled.
            undo++;
            RestoreTable();
            this.tButton_undo.Enabled = true;
            if (undo >= (temp.Count - 1))
            {
                this.tButton_rework.Enabled = false;
            }
            
        }

        /// <summary>
        /// 保存缓存
        /// </summary>
        private void SaveTemp()
        {
            // A new snapshot discards all redo entries above the current index first. Example:
            // five entries with undo = 2 drop indexes 4 and 3, then the new snapshot becomes index
            // 3.
            while (temp.Count - 1 > undo)
            {
                temp.RemoveAt(temp.Count - 1);
            }
            ArrayList tables = new ArrayList();
            tables.Add(met.DataGridViewToDataTable(dataGridView1));
            tables.Add(met.DataGridViewToDataTable(dataGridView2));
            // The first visible row of each grid is stored so RestoreTable can bring back the
            // scroll position along with the data.
            tables.Add(dataGridView1.FirstDisplayedScrollingRowIndex);
            tables.Add(dataGridView2.FirstDisplayedScrollingRowIndex);
            temp.Add(tables);
            // Caps the history at ten snapshots by dropping the oldest. With ten entries and undo
            // = 9, adding an eleventh removes index 0 and undo stays 9.
            if (temp.Count > 10)
                temp.RemoveAt(0);
            undo = temp.Count - 1;
        }

        /// <summary>
        /// 恢复表格
        /// </summary>
        private void RestoreTable()
        {
            // Rows are cleared only when a grid has more than its single placeholder row; the
            // snapshot's tables are then loaded into both grids.
            if (dataGridView1.RowCount > 1)
                dataGridView1.Rows.Clear();
            if (dataGridView2.RowCount > 1)
                dataGridView2.Rows.Clear();

            ArrayList datas = (ArrayList)temp[undo];

            met.DataTableToDataGridView((DataTable)datas[0], dataGridView1);
            met.DataTableToDataGridView((DataTable)datas[1], dataGridView2);

            this.dataGridView1.FirstDisplayedScrollingRowIndex = (int)datas[2];
            this.dataGridView2.FirstDisplayedScrollingRowIndex = (int)datas[3];
        }

        /// <summary>
        /// 帮助
        /// </summary>
        private void tBoxButton_help_Click(object sender, EventArgs e)
        {
            // Opens the help window non-modally with the floor help topic.
            Wb_bangzhu.Form_help form_help = new Wb_bangzhu.Form_help();
            form_help.FileName = "楼板";    
            form_help.Show();
        }

        /// <summary>
        ///**************************************数据初始化**************************************
        /// </summary>

        /// <summary>
        /// 大写
        /// </summary>
        private void dataGridView_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            // Runs after every cell edit in either grid, via the dgv field set by the mouse-down
            // that began the edit. Edits that leave the cell null or fall in an unnamed column are
            // ignored entirely: no snapshot and no dirty flag.
            String colName = dgv.Columns[e.ColumnIndex].Name;
            if (colName != "" && dgv[e.ColumnIndex, e.RowIndex].Value != null)
            {
                // The column name is tested as a substring of this marker string, so the 直径 and 型号
                // columns get upper-cased (for example "c10" becomes "C10").
                string UlName = "_直径_型号_";
                if (UlName.Contains(colName))
                {
                    dgv[e.ColumnIndex, e.RowIndex].Value = dgv[e.ColumnIndex, e.RowIndex].Value.ToString().ToUpper();
                }
                // Each accepted edit becomes an undo snapshot; redo is disabled because SaveTemp
                // just discarded newer entries, and save is enabled to mark the data as changed.
                this.SaveTemp();
                this.tButton_undo.Enabled = true;
                this.tButton_rework.Enabled = false;
                this.tButton_save.Enabled = true;
            }
        }

        /// <summary>
        /// 全选中
        /// </summary>
        private void dataGridView_MouseDown(object sender, MouseEventArgs e)
        {
            dgv = (DataGridView)sender;
            DataGridView.HitTestInfo hit = dgv.HitTest(e.X, e.Y);
            // A left or right click on the header (row -1) of the column titled 删除 toggles the
            // last column on every row except the placeholder. If row 0 is null or "False", all
            // rows become "是"; otherwise all become "False". This change is not recorded in the
            // undo list.
            if (hit.ColumnIndex > 0 && hit.RowIndex == -1)
            {
                string colText = dgv.Columns[hit.ColumnIndex].HeaderText;
                if (colText == "删除")
                {
                    #region
                    int col3 = dgv.ColumnCount - 1;
                    string c = "False";
                    if (dgv[col3, 0].Value == null || dgv[col3, 0].Value.ToString() == "False")
                        c = "是";
                    for (int i = 0; i < dgv.RowCount - 1; i++)
                    {
                        dgv[col3, i].Value = c;
                    }
                    #endregion
                }
            }
        }

        /// <summary>
        /// 隐藏
        /// </summary>
        private void dataGridView_CellMouseDown(object sender, DataGridViewCellMouseEventArgs e)
        {
            // Any click in a grid closes both filter drop-downs and makes the clicked grid the
            // target of later menu and filter actions.
            comboBox1.Hide();
            comboBox2.Hide();
            dgv = (DataGridView)sender;
            if (e.Button == MouseButtons.Right && e.RowIndex >= 0)
            {
                this.curRow = e.RowIndex;
                this.curCol = e.ColumnIndex;
                this.contextMenuStrip1.Items.Clear();
                string[] t;

                // Column -1 is the row header, which gets the row menu; paste entries appear only
                // when the row clipboard holds something.
                if (curCol == -1)
                {
                    if (this.copyDgvData.Count == 0)
                    {
                        t = new string[] { "复制行", "删除行", "插入行", "隐藏行", "删除列" };
                        foreach (string s in t)
                        {
                            ToolStripMenuItem item = new ToolStripMenuItem();
                            item.Text = s;
                            this.contextMenuStrip1.Items.Add(item);
                        }
                    }
                    else
                    {
                        t = new string[] { "复制行", "删除行", "粘贴行", "插入行", "插入粘贴行", "隐藏行", "删除列" };
                        foreach (string s in t)
                        {
                            ToolStripMenuItem item = new ToolStripMenuItem();
                            item.Text = s;
                            this.contextMenuStrip1.Items.Add(item);
                        }
                    }
                }
                else if (curCol > -1 && curCol < dgv.ColumnCount - 1 && curRow < dgv.RowCount)
                {
                    this.contextMenuStrip1.Items.Clear();
                    t = new string[] { "复制行", "删除行", "粘贴行", "复制列", "粘贴列", "删除列", "批量求和", "查找和替换" }; 
                    foreach (string s in t)
                    {
                        ToolStripMenuItem item = new ToolStripMenuItem();
                        item.Text = s;
                        this.contextMenuStrip1.Items.Add(item);
                    }
                }
                else if (curCol == dgv.ColumnCount - 1)
                {
                    t = new string[] { "全部为False", "全部为True" }; ;
                    foreach (string s in t)
                    {
                        ToolStripMenuItem item = new ToolStripMenuItem();
                        item.Text = s;
                        this.contextMenuStrip1.Items.Add(item);
                    }
                    this.contextMenuStrip1.Show(Control.MousePosition.X, Control.MousePosition.Y);
                }
                this.contextMenuStrip1.Show(Control.MousePosition.X, Control.MousePosition.Y);
            }
        }

        /// <summary>
        ///**************************************上下文菜单栏目**************************************
        /// </summary>
        private void contextMenuStrip1_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            // Dispatches on the clicked item's text and on curCol from the right-click that opened
            // the menu. Every path that does not return early ends by taking an undo snapshot and
            // marking the data unsaved. Paths that return early (copy, sum, empty-clipboard paste)
            // do neither.
            int row = 0;
            if (e.ClickedItem.Text == "复制行")
            {
                // In row mode, whole selected rows go to the row clipboard; in cell mode, the
                // selected cells go to the cell clipboard instead.
                if (curCol == -1)
                    copyDgvData = edit.dgvCopySelectedRows(dgv);
                else
                    copyCell = edit.dgvCopySelectedCell(dgv, 0);
            }
            else
            {
                if (curCol > -1)
                {
                    if (e.ClickedItem.Text == "批量求和")
                    {
                        // Sums the column through the edit helper and returns before the snapshot,
                        // so this action adds no undo entry.
                        edit.SumColumn(dgv);
                        return;
                    }
                }

                if (curCol == -1)
                {
                    if (e.ClickedItem.Text == "删除行")
                    {
                        // Deleting rows first copies them to the row clipboard, so a deleted row
                        // can be pasted back.
                        copyDgvData = edit.dgvCopySelectedRows(dgv);
                        edit.dgvDeleteSelectedRows(dgv);
                    }
                    else if (e.ClickedItem.Text == "粘贴行")
                    {
                        if (copyDgvData.Count == 0)
                            return;
                        edit.dgvPaste(dgv, copyDgvData, 18);
                        copyDgvData.Clear();
                    }
                    else if (e.ClickedItem.Text == "插入行")
                    {
                        edit.dgvInsertSelectedRows(dgv, 18);
                    }
                    else if (e.ClickedItem.Text == "插入粘贴行")
                    {
                        if (copyDgvData.Count == 0)
                            return;
                        edit.dgvInsertCopy(dgv, copyDgvData, 18);
                        copyDgvData.Clear();
                    }
                    else if (e.ClickedItem.Text == "隐藏行")
                    {
                        // After hiding rows, the grid's reset checkbox is shown checked near the
                        // top-left corner; clicking it makes every row of that grid visible again.
                        edit.dgvHideSelectedRows(dgv);
                        if (dgv == dataGridView1)
                        {
                            checkBox1.Location = new Point(16,15);
                            checkBox1.Checked = true;
                            checkBox1.Show();
                        }
                        else
                        {
                            checkBox2.Location = new Point(16, 15);
                            checkBox2.Checked = true;
                            checkBox2.Show();
                        }
                    }
                    else if (e.ClickedItem.Text == "删除列")
                    {
                        edit.dgvDeleteSelectedRows(dgv);
                    }

                }
                else if (curCol >= 0 && curCol < dgv.ColumnCount - 1)
                {
                    if (e.ClickedItem.Text == "删除行")
                        copyCell = edit.dgvCopySelectedCell(dgv, 1);
                    else if (e.ClickedItem.Text == "粘贴行")
                    {
                        if (copyCell.Rows.Count == 0)
                            return;
                        edit.dgvPasteCell(dgv, copyCell);
                    }
                    else if (e.ClickedItem.Text == "复制列")
                    {
                        // Selects every cell of the clicked column, including the last row, so the
                        // cell copy captures the whole column.
                        for (int i = 0; i < dgv.RowCount; i++)
                            dgv[curCol, i].Selected = true;
                        copyCell = edit.dgvCopySelectedCell(dgv, 0);
                    }
                    else if (e.ClickedItem.Text == "粘贴列")
                    {
                        // Rewrites each copied cell's ColumnIndex to the clicked column, so a
                        // column copied from one position pastes into another. An empty clipboard
                        // makes this a no-op.
                        foreach (DataRow r in copyCell.Rows)
                            r["ColumnIndex"] = curCol;
                        edit.dgvPasteCell(dgv, copyCell);
                    }
                    else if (e.ClickedItem.Text == "删除列")
                        edit.dgvDeleteSelectedColumn(dgv);
                    else if (e.ClickedItem.Text == "查找和替换")
                    {
                        // Opens find-and-replace non-modally on the current grid.
                        Tool.SeekReplaceForm form = new Tool.SeekReplaceForm(dgv);
                        form.Show();
                    }
                }
                else if (curCol == dgv.ColumnCount - 1)
                {
                    // Any item other than 全部为False in this menu is treated as 全部为True.
                    if (e.ClickedItem.Text == "全部为False")
                    {
                        edit.False_True(dgv, false);
                    }
                    else
                    {
                        edit.False_True(dgv, true);
                    }
                }
                this.SaveTemp();
                this.tButton_undo.Enabled = true;
                this.tButton_rework.Enabled = false;
                this.tButton_save.Enabled = true;
            }
        }

        /// <summary>
        /// 分割值
        /// </summary>
        private void splitContainer1_SplitterMoved(object sender, SplitterEventArgs e)
        {
            // Tracks the splitter position in the settings; it is persisted on the next save and
            // restored at load only when it exceeds 50.
            f_setup.fgkkd = splitContainer1.SplitterDistance;
        }

        /// <summary>
        ///**************************************主菜单**************************************
        /// </summary>
        /// <summary>
        /// 设置
        /// </summary>
        private void tButton_setup_Click(object sender, EventArgs e)
        {
            // Opens the settings dialog modally with the form's current setup objects.
            FloorSetupForm fsf = new FloorSetupForm();
            fsf.f_setup = this.f_setup;
            fsf.g_setup = this.g_setup;
            fsf.ShowDialog();
        }

        #region--区域划分
        /// <summary>
        /// 板设置
        /// </summary>
        private void tBoxButton_方形板_Click(object sender, EventArgs e)
        {
            // Also handles the L型板 button (wired in InitializeComponent). The button's Text is
            // passed to PickRectangleFloor, which fills both grids for that shape. A non-empty
            // returned message is shown, and then the project is saved, opening save-as if it is
            // still untitled.
            try
            {
                BanCyvatix bj = new BanCyvatix();
                bj.g_setup = g_setup;
                bj.f_setup = f_setup;
                TooLBoxButton tbtn = (TooLBoxButton)sender;

                string msg = bj.PickRectangleFloor(this.dataGridView1, this.dataGridView2, tbtn.Text);
                if (msg != "")
                    MessageBox.Show(msg, "提示：", MessageBoxButtons.OK, MessageBoxIcon.Information);
                this.tButton_save_Click(null, null);
            }
            catch (Exception err)
            {
                MessageBox.Show(err.Message, "提示：", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            // Brings the form back to the front after the pick, whether it succeeded or failed.
            this.Activate();
        }

        /// <summary>
        /// 板负筋
        /// </summary>
        private void tBoxButton_板负筋_Click(object sender, EventArgs e)
        {
            try
            {
                FuCyvatix fj = new FuCyvatix();
                fj.g_setup = g_setup;
                fj.f_setup = f_setup;
                string msg = "";

                // The lqfjcd setting selects which of the two top-bar picking routines fills
                // grid2.
                if (f_setup.lqfjcd)
                {
                    msg = fj.PickFloorTopSteel_lqfjcd(this.dataGridView2);
                }
                else
                {
                    msg = fj.PickFloorTopSteel(this.dataGridView2);
                }
                if (msg != "")
                    MessageBox.Show(msg, "提示：", MessageBoxButtons.OK, MessageBoxIcon.Information);
                this.tButton_save_Click(null, null);
            }
            catch (Exception err)
            {
                MessageBox.Show(err.Message, "提示：", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            this.Activate();
        }

        /// <summary>
        /// 分布筋
        /// </summary>
        private void tBoxButton_分布筋_Click(object sender, EventArgs e)
        {
            // Picks distribution bars into grid1 and saves. Unlike the other picks, there is no
            // try block, so exceptions leave this handler unhandled.
            FenBuCyvatix fbj = new FenBuCyvatix();
            fbj.g_setup = g_setup;
            fbj.f_setup = f_setup;
            fbj.PickScatterSteel(this.dataGridView1);
            this.tButton_save_Click(null, null);
            this.Activate();
        }

        /// <summary>
        /// 温度筋
        /// </summary>
        private void tBoxButton_温度筋_Click(object sender, EventArgs e)
        {
            FenBuCyvatix fbj = new FenBuCyvatix();
            fbj.g_setup = g_setup;
            fbj.f_setup = f_setup;
            fbj.PickTemperatureSteel(this.dataGridView1);
            this.tButton_save_Click(null, null);
            this.Activate();
        }

        /// <summary>
        /// 通长筋
        /// </summary>
        private void tBoxButton_通长筋_Click(object sender, EventArgs e)
        {
            try
            {
                // Also handles the 梯形板 button; the clicked button's Text tells PickFloorLongSteel
                // which variant to run. It receives grid2 first and grid1 second.
                TongChangCyvatix tcj = new TongChangCyvatix();
                tcj.g_setup = g_setup;
                tcj.f_setup = f_setup;
                TooLBoxButton tbtn = (TooLBoxButton)sender;
                tcj.PickFloorLongSteel(this.dataGridView2, this.dataGridView1, tbtn.Text);
                this.tButton_save_Click(null, null);
            }
            catch (Exception err)
            {
                MessageBox.Show(err.Message, "提示：", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            this.Activate();
        }

        /// <summary>
        /// 双向通长
        /// </summary>
        private void tBoxButton_双向通长_Click(object sender, EventArgs e)
        {
            try
            {
                TongChangCyvatix tcj = new TongChangCyvatix();
                tcj.g_setup = g_setup;
                tcj.f_setup = f_setup;
                // Fills both grids with bars running through in two directions; a non-empty return
                // is a message for the user.
                string msg = tcj.shuangxiangtongchangjin(this.dataGridView1, this.dataGridView2);
                if (msg != "")
                    MessageBox.Show(msg, "提示：", MessageBoxButtons.OK, MessageBoxIcon.Information);
                this.tButton_save_Click(null, null);
            }
            catch (Exception err)
            {
                MessageBox.Show(err.Message, "提示：", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            this.Activate();
        }
        #endregion

        #region--异形板房
        /// <summary>
        /// 异形板布筋
        /// </summary>
        private void tButton_异形板布筋_Click(object sender, EventArgs e)
        {
            try
            {
                // Starts the shaped-slab line drawing; nothing is written to the grids or saved
                // here.
                DuoXianDuan dxd = new DuoXianDuan();
                dxd.f_setup = f_setup;
                dxd.g_setup = g_setup;
                dxd.DrawLine();
            }
            catch (Exception err)
            {
                MessageBox.Show(err.Message, "提示：", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }

        }
        #endregion

        #region--拾取数据
        /// <summary>
        /// 拾取多线段数据
        /// </summary>
        private void tButton_拾取多线段数据_Click(object sender, EventArgs e)
        {
            try
            {
                // Ten text columns 列0 to 列9 receive the picked data. The copy loop below reads as
                // many columns as grid2 has, so grid2 must not have more than ten.
                DataTable dt = new DataTable();
                for (int i = 0; i < 10; i++)
                {
                    dt.Columns.Add("列" + i);
                }

                DuoXianDuan dxd = new DuoXianDuan();
                dxd.f_setup = f_setup;
                dxd.g_setup = g_setup;
                dt= dxd.PickLineData(dt, "");


                // num is the index of grid2's placeholder row. Each Rows.Add inserts before the
                // placeholder, so picked row i lands at num + i. Example: 3 data rows plus the
                // placeholder give num = 3, and the first picked row becomes row 3.
                int num = dataGridView2.RowCount - 1;
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    dataGridView2.Rows.Add();
                    for (int j = 0; j < dataGridView2.ColumnCount; j++)
                    {
                        dataGridView2[j, i + num].Value = dt.Rows[i][j].ToString();
                    }
                }
                this.tButton_save_Click(null, null);

            }
            catch (Exception err)
            {
                MessageBox.Show(err.Message, "提示：", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        /// <summary>
        /// 拾取弧线数据
        /// </summary>
        private void tButton_拾取弧线数据_Click(object sender, EventArgs e)
        {
            try
            {
                DataTable dt = new DataTable();
                for (int i = 0; i < 10; i++)
                {
                    dt.Columns.Add("列" + i);
                }

                DuoXianDuan dxd = new DuoXianDuan();
                dxd.f_setup = f_setup;
                dxd.g_setup = g_setup;
                // The same flow as the polyline pick, with the 圆弧 argument selecting arc data.
                dt = dxd.PickLineData(dt, "圆弧");


                int num = dataGridView2.RowCount - 1;
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    dataGridView2.Rows.Add();
                    for (int j = 0; j < dataGridView2.ColumnCount; j++)
                    {
                        dataGridView2[j, i + num].Value = dt.Rows[i][j].ToString();
                    }
                }
                this.tButton_save_Click(null, null);

            }
            catch (Exception err)
            {
                MessageBox.Show(err.Message, "提示：", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        #endregion

        #region--统计数据
        /// <summary>
        /// 输入后台表格数据
        /// </summary>
        private void tBoxButton_输入数据_Click(object sender, EventArgs e)
        {
            // Modal import dialog that writes into both grids; the project is saved after it
            // closes.
            ImportData fbj = new ImportData(dataGridView1, dataGridView2);
            fbj.f_setup = f_setup;
            fbj.g_setup = g_setup;
            fbj.ShowDialog();
            this.tButton_save_Click(null, null);
        }

        /// <summary>
        /// 生成料表
        /// </summary>
        private void tBoxButton_生成料表_Click(object sender, EventArgs e)
        {
            #region--变量定义
            // Seven-column detail table that every converter appends to.
            DataTable data = new DataTable();
            for (int i = 0; i < 7; i++)
            {
                data.Columns.Add("列" + i);
            }
            Ban floor = new Ban();//板
            floor.g_setup = g_setup;
            floor.f_setup = f_setup;
            #endregion

            #region--料表数据
            // Order of appends: the BDJ and 底筋 TCJ rows, then FJ and 面筋 TCJ, then BMJ, FBJ (using
            // the fbjwg setting) and WDJ. The YXDB passes collect into pspArray instead of the
            // table.
            data = floor.BDJ_ToDetaiTable(this.dataGridView1, data);
            data = floor.TCJ_ToDetaiTable(this.dataGridView2, data, "底筋");
            ArrayList pspArray = new ArrayList();
            pspArray = floor.YXDB_ToDetaiTable(this.dataGridView2, pspArray, "底筋");

            data = floor.FJ_ToDetaiTable(this.dataGridView2, data);
            data = floor.TCJ_ToDetaiTable(this.dataGridView2, data, "面筋");
            pspArray = floor.YXDB_ToDetaiTable(this.dataGridView2, pspArray, "面筋");

            data = floor.BMJ_ToDetaiTable(this.dataGridView1, data);
            data = floor.FBJ_ToDetaiTable(this.dataGridView1, data, f_setup.fbjwg);
            data = floor.WDJ_ToDetaiTable(this.dataGridView1, data);
            #endregion

            #region--检查加密锁
            // The gate applies when the table exceeds 20 rows or the grids' combined RowCount
            // exceeds 15. That count includes each grid's placeholder row, so 8 + 9 = 17 triggers
            // it. Smaller outputs are passed on without any check.
            if (data.Rows.Count > 20 || (this.dataGridView1.RowCount + this.dataGridView2.RowCount) > 15)
            {
                // State 0 checks for the device and continues only if it is found. The network
                // variant connects to EssInfo.LAN_Ip on port 3001; the local variant probes with
                // FindPort. Any other state stops here without output, and state 3 first explains
                // which limit was exceeded.
                if (EssInfo.state == 0)
                {
                    try
                    {
                        //检查加密锁版本
                        if (EssInfo.versions == "网络")
                        {
                            softkey gsoftkey = new softkey();
                            int port = 3001;
                            gsoftkey.ServerConnect(EssInfo.LAN_Ip, port);
                            gsoftkey.Ini();
                            if (gsoftkey.CheckKey() == false)
                            {
                                MessageBox.Show("没有找到软件工程部的加密服务设备，请检查设备是否与电脑正确连接。", "提示：", MessageBoxButtons.OK, MessageBoxIcon.Information);
                                return;
                            }

                        }
                        else
                        {
                            Tws ws = new Tws();

                            string err = "";
                            if (ws.FindPort(0, ref err) != 0)
                            {
                                MessageBox.Show("没有找到软件工程部的加密服务设备，请检查设备是否与电脑正确连接。", "提示：", MessageBoxButtons.OK, MessageBoxIcon.Information);
                                return;
                            }
                        }
                    }
                    catch
                    { }
                }
                else
                {
                    if (EssInfo.state == 3)
                    {
                        if (data.Rows.Count > 20)
                        {
                            MessageBox.Show("标准版本的料表行数不能超过20行，\n按照现行国标，最粗钢筋不能大于20mm，如需使用大于20mm钢筋\n，请联系范例开发商转换版本：000-000-0000.", "提示：", MessageBoxButtons.OK, MessageBoxIcon.Information);
                        }
                        else if ((this.dataGridView1.RowCount + this.dataGridView2.RowCount) > 15)
                        {
                            MessageBox.Show("标准版本钢筋数量不能超过30根，\n按照现行国标，最多钢筋型号不能大于15个，如需使用大于15个型号的钢筋\n，请联系范例开发商转换版本：000-000-0000.", "提示：", MessageBoxButtons.OK, MessageBoxIcon.Information);
                        }
                    }
                    return;
                }
            }
            #endregion

            #region--数据下传
            // The host receives the detail table, then the shape list if the YXDB passes found
            // anything, and the form minimizes to hand control back.
            onSetDataTable(data);
            if (pspArray.Count > 0)
                onSetArrayList(pspArray);
            #endregion

            #region--最小化
            this.WindowState = FormWindowState.Minimized;
            #endregion
        }
        #endregion

        #region--计时器
        /// <summary>
        /// 自动保存数据
        /// </summary>
        private void timer1_Tick(object sender, EventArgs e)
        {
            // Auto-saves only when there are unsaved edits; an untitled project gets the save-as
            // dialog instead of a silent write.
            if (this.tButton_save.Enabled == true)
            {
                this.tButton_save_Click(null, null);
            }
        }
        #endregion

        #region--数据错误显示
        /// <summary>
        /// 最后一行数据错误显示
        /// </summary>
        private void dataGridView1_DataError(object sender, DataGridViewDataErrorEventArgs e)
        {
            // When grid1 cannot show a value in its last column, that cell is reset to "False"
            // unless it holds "是". This keeps the column to the two values the toggle handlers
            // write. Errors in other columns are left unhandled.
            if (e.ColumnIndex == this.dataGridView1.ColumnCount - 1)
            {
                int row = e.RowIndex;
                int col3 = this.dataGridView1.ColumnCount - 1;
                if (row > -1 && row < this.dataGridView1.RowCount)
                {
                    if (this.dataGridView1[col3, row].Value == null || this.dataGridView1[col3, row].Value.ToString() != "是")
                    {
                        this.dataGridView1[col3, row].Value = "False";
                    }
                }
            }
        }

        /// <summary>
        /// 最后一行数据错误显示
        /// </summary>
        private void dataGridView2_DataError(object sender, DataGridViewDataErrorEventArgs e)
        {
            // The same reset as dataGridView1_DataError, applied to grid2's last column.
            if (e.ColumnIndex == this.dataGridView2.ColumnCount - 1)
            {
                int row = e.RowIndex;
                int col3 = this.dataGridView2.ColumnCount - 1;
                if (row > -1 && row < this.dataGridView2.RowCount)
                {
                    if (this.dataGridView2[col3, row].Value == null || this.dataGridView2[col3, row].Value.ToString() != "是")
                    {
                        this.dataGridView2[col3, row].Value = "False";
                    }
                }
            }
        }
        #endregion

        #region--过滤
        /// <summary>
        /// 选择事件
        /// </summary>
        private void comboBox1_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Index 0 is the 全部 entry and shows every row. Any other entry hides rows of dgv whose
            // SelectedCol value differs from the chosen text. The placeholder row is excluded from
            // the filter loop. The reset checkbox is then placed at the filtered header's right
            // edge.
            if (comboBox1.SelectedIndex == 0)
            {
                for (int i = 0; i <= dgv.RowCount - 1; i++)
                {
                    dgv.Rows[i].Visible = true;
                }
            }
            else
            {
                for (int i = 0; i <= dgv.RowCount - 2; i++)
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

                checkBox1.Location = new Point(dLeft+range.Width-18, dTop+18);
                checkBox1.Checked = true;
                checkBox1.Show();
            }
            comboBox1.Hide();
        }

        /// <summary>
        /// The grid2 counterpart of comboBox1_SelectedIndexChanged, using comboBox2 and checkBox2
        /// with the same rules.
        /// </summary>
        private void comboBox2_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (comboBox2.SelectedIndex == 0)
            {
                for (int i = 0; i <= dgv.RowCount - 1; i++)
                {
                    dgv.Rows[i].Visible = true;
                }
            }
            else
            {
                for (int i = 0; i <= dgv.RowCount - 2; i++)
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
                checkBox2.Location = new Point(dLeft+range.Width-18, dTop+18);
                checkBox2.Checked = true;
                checkBox2.Show();
            }
            comboBox2.Hide();
        }

        /// <summary>
        /// checkbox事件
        /// </summary>
        private void checkBox1_Click(object sender, EventArgs e)
        {
            // Clears any filter or hidden rows by showing every row of grid1, then hides itself
            // until the next filter or hide.
            for (int i = 0; i <= dataGridView1.RowCount - 1; i++)
            {
                dataGridView1.Rows[i].Visible = true;
            }
            checkBox1.Hide();
        }

        /// <summary>
        /// Shows every row of grid2 and hides its checkbox.
        /// </summary>
        private void checkBox2_Click(object sender, EventArgs e)
        {
            for (int i = 0; i <= dataGridView2.RowCount - 1; i++)
            {
                dataGridView2.Rows[i].Visible = true;
            }
            checkBox2.Hide();
        }

        #endregion

        #region--筛选显示
        /// <summary>
        /// A header click opens a filter drop-down just below that header, matching its width.
        /// Positions add the grid's offset inside its panel. Items are 全部 followed by the column's
        /// distinct non-empty values in sorted order, collected from every row except the
        /// placeholder.
        /// </summary>
        private void dataGridView1_ColumnHeaderMouseClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            dgv = (DataGridView)sender;
            SelectedCol = e.ColumnIndex;
            range = dgv.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, false);
            dLeft = range.Left + dgv.Left;
            dTop = range.Top + dgv.Top;
            comboBox1.SetBounds(dLeft, dTop + 32, range.Width, range.Height);

            comboBox1.Items.Clear();
            comboBox1.DropDownStyle = ComboBoxStyle.DropDownList;
            comboBox1.Items.Add("全部");
            System.Collections.Generic.HashSet<string> st = new System.Collections.Generic.HashSet<string>();
            for (int i = 0; i < dgv.RowCount - 1; i++)
            {
                if (dgv[SelectedCol, i].Value != null && dgv[SelectedCol, i].Value.ToString() != "")
                {
                    st.Add(dgv[SelectedCol, i].Value.ToString());
                }
            }
            string[] arr = new string[st.Count];
            st.CopyTo(arr, 0);
            Array.Sort(arr);
            foreach (string item in arr)
            {
                comboBox1.Items.Add(item);
            }
            comboBox1.Text = "";
            comboBox1.Show();
        }

        /// <summary>
        /// The grid2 counterpart of dataGridView1_ColumnHeaderMouseClick, filling and positioning
        /// comboBox2.
        /// </summary>
        private void dataGridView2_ColumnHeaderMouseClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            dgv = (DataGridView)sender;
            SelectedCol = e.ColumnIndex;
            range = dgv.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, false);
            dLeft = range.Left + dgv.Left;
            dTop = range.Top + dgv.Top;
            comboBox2.SetBounds(dLeft, dTop + 32, range.Width, range.Height);

            comboBox2.Items.Clear();
            comboBox2.DropDownStyle = ComboBoxStyle.DropDownList;
            comboBox2.Items.Add("全部");
            System.Collections.Generic.HashSet<string> st = new System.Collections.Generic.HashSet<string>();
            for (int i = 0; i < dgv.RowCount - 1; i++)
            {
                if (dgv[SelectedCol, i].Value != null && dgv[SelectedCol, i].Value.ToString() != "")
                {
                    st.Add(dgv[SelectedCol, i].Value.ToString());
                }
            }
            string[] arr = new string[st.Count];
            st.CopyTo(arr, 0);
            Array.Sort(arr);
            foreach (string item in arr)
            {
                comboBox2.Items.Add(item);
            }
            comboBox2.Text = "";
            comboBox2.Show();
        }

        #endregion

        /// <summary>
        /// Disposes designer-created components such as timer1, then the form itself.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the layout. Grid2 sits with comboBox2 and checkBox2 in the left panel, and grid1
        /// with comboBox1 and checkBox1 in the right. L型板 shares the 方形板 click handler, and 梯形板
        /// shares the 通长筋 one. The timer starts enabled at one hour until FloorForm_Load replaces
        /// the interval.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FloorForm));
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.checkBox2 = new System.Windows.Forms.CheckBox();
            this.comboBox2 = new System.Windows.Forms.ComboBox();
            this.dataGridView2 = new System.Windows.Forms.DataGridView();
            this.comboBox1 = new System.Windows.Forms.ComboBox();
            this.checkBox1 = new System.Windows.Forms.CheckBox();
            this.dataGridView1 = new System.Windows.Forms.DataGridView();
            this.tooLBoxs1 = new WControl.TooLBoxs();
            this.tBoxButton_双向通长 = new WControl.TooLBoxButton();
            this.tButton_拾取弧线数据 = new WControl.TooLBoxButton();
            this.tBoxButton_help = new WControl.TooLBoxButton();
            this.tBoxButton_输入数据 = new WControl.TooLBoxButton();
            this.tButton_拾取多线段数据 = new WControl.TooLBoxButton();
            this.tButton_异形板布筋 = new WControl.TooLBoxButton();
            this.tBoxButton_通长筋 = new WControl.TooLBoxButton();
            this.tBoxButton_温度筋 = new WControl.TooLBoxButton();
            this.tBoxButton_分布筋 = new WControl.TooLBoxButton();
            this.tBoxButton_生成料表 = new WControl.TooLBoxButton();
            this.tBoxButton_板负筋 = new WControl.TooLBoxButton();
            this.tBoxButton_方形板 = new WControl.TooLBoxButton();
            this.tButton_setup = new WControl.TooLBoxButton();
            this.tButton_rework = new WControl.TooLBoxButton();
            this.tButton_undo = new WControl.TooLBoxButton();
            this.tButton_open = new WControl.TooLBoxButton();
            this.tButton_saveas = new WControl.TooLBoxButton();
            this.tButton_save = new WControl.TooLBoxButton();
            this.tButton_new = new WControl.TooLBoxButton();
            this.timer1 = new System.Windows.Forms.Timer(this.components);
            this.tBoxButton_L型板 = new WControl.TooLBoxButton();
            this.tBoxButton_梯形板 = new WControl.TooLBoxButton();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).BeginInit();
            this.tooLBoxs1.SuspendLayout();
            this.SuspendLayout();
            // 
            // splitContainer1
            // 
            this.splitContainer1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.splitContainer1.Location = new System.Drawing.Point(0, 86);
            this.splitContainer1.Name = "splitContainer1";
            // 
            // splitContainer1.Panel1
            // 
            this.splitContainer1.Panel1.Controls.Add(this.checkBox2);
            this.splitContainer1.Panel1.Controls.Add(this.comboBox2);
            this.splitContainer1.Panel1.Controls.Add(this.dataGridView2);
            // 
            // splitContainer1.Panel2
            // 
            this.splitContainer1.Panel2.Controls.Add(this.comboBox1);
            this.splitContainer1.Panel2.Controls.Add(this.checkBox1);
            this.splitContainer1.Panel2.Controls.Add(this.dataGridView1);
            this.splitContainer1.Size = new System.Drawing.Size(1010, 367);
            this.splitContainer1.SplitterDistance = 458;
            this.splitContainer1.TabIndex = 4;
            this.splitContainer1.SplitterMoved += new System.Windows.Forms.SplitterEventHandler(this.splitContainer1_SplitterMoved);
            // 
            // checkBox2
            // 
            this.checkBox2.AutoSize = true;
            this.checkBox2.BackColor = System.Drawing.Color.White;
            this.checkBox2.Checked = true;
            this.checkBox2.CheckState = System.Windows.Forms.CheckState.Checked;
            this.checkBox2.ForeColor = System.Drawing.SystemColors.ControlText;
            this.checkBox2.Location = new System.Drawing.Point(12, 12);
            this.checkBox2.Name = "checkBox2";
            this.checkBox2.Size = new System.Drawing.Size(15, 14);
            this.checkBox2.TabIndex = 88;
            this.checkBox2.UseVisualStyleBackColor = false;
            this.checkBox2.Click += new System.EventHandler(this.checkBox2_Click);
            // 
            // comboBox2
            // 
            this.comboBox2.FormattingEnabled = true;
            this.comboBox2.Location = new System.Drawing.Point(33, 9);
            this.comboBox2.Name = "comboBox2";
            this.comboBox2.Size = new System.Drawing.Size(27, 20);
            this.comboBox2.TabIndex = 87;
            this.comboBox2.SelectedIndexChanged += new System.EventHandler(this.comboBox2_SelectedIndexChanged);
            // 
            // dataGridView2
            // 
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(237)))), ((int)(((byte)(255)))), ((int)(((byte)(240)))));
            this.dataGridView2.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1;
            this.dataGridView2.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dataGridView2.BackgroundColor = System.Drawing.SystemColors.Window;
            this.dataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridView2.Location = new System.Drawing.Point(0, 3);
            this.dataGridView2.Name = "dataGridView2";
            this.dataGridView2.RowTemplate.Height = 30;
            this.dataGridView2.Size = new System.Drawing.Size(455, 364);
            this.dataGridView2.TabIndex = 1;
            this.dataGridView2.DataError += new System.Windows.Forms.DataGridViewDataErrorEventHandler(this.dataGridView2_DataError);
            // 
            // comboBox1
            // 
            this.comboBox1.FormattingEnabled = true;
            this.comboBox1.Location = new System.Drawing.Point(40, 12);
            this.comboBox1.Name = "comboBox1";
            this.comboBox1.Size = new System.Drawing.Size(27, 20);
            this.comboBox1.TabIndex = 89;
            this.comboBox1.SelectedIndexChanged += new System.EventHandler(this.comboBox1_SelectedIndexChanged);
            // 
            // checkBox1
            // 
            this.checkBox1.AutoSize = true;
            this.checkBox1.BackColor = System.Drawing.Color.White;
            this.checkBox1.Checked = true;
            this.checkBox1.CheckState = System.Windows.Forms.CheckState.Checked;
            this.checkBox1.ForeColor = System.Drawing.SystemColors.ControlText;
            this.checkBox1.Location = new System.Drawing.Point(19, 15);
            this.checkBox1.Name = "checkBox1";
            this.checkBox1.Size = new System.Drawing.Size(15, 14);
            this.checkBox1.TabIndex = 86;
            this.checkBox1.UseVisualStyleBackColor = false;
            this.checkBox1.Click += new System.EventHandler(this.checkBox1_Click);
            // 
            // dataGridView1
            // 
            dataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(237)))), ((int)(((byte)(255)))), ((int)(((byte)(240)))));
            this.dataGridView1.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle2;
            this.dataGridView1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dataGridView1.BackgroundColor = System.Drawing.SystemColors.Window;
            this.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridView1.Location = new System.Drawing.Point(3, 3);
            this.dataGridView1.Name = "dataGridView1";
            this.dataGridView1.RowTemplate.Height = 30;
            this.dataGridView1.Size = new System.Drawing.Size(542, 364);
            this.dataGridView1.TabIndex = 0;
            this.dataGridView1.DataError += new System.Windows.Forms.DataGridViewDataErrorEventHandler(this.dataGridView1_DataError);
            // 
            // tooLBoxs1
            // 
            this.tooLBoxs1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tooLBoxs1.Controls.Add(this.tBoxButton_梯形板);
            this.tooLBoxs1.Controls.Add(this.tBoxButton_L型板);
            this.tooLBoxs1.Controls.Add(this.tBoxButton_双向通长);
            this.tooLBoxs1.Controls.Add(this.tButton_拾取弧线数据);
            this.tooLBoxs1.Controls.Add(this.tBoxButton_help);
            this.tooLBoxs1.Controls.Add(this.tBoxButton_输入数据);
            this.tooLBoxs1.Controls.Add(this.tButton_拾取多线段数据);
            this.tooLBoxs1.Controls.Add(this.tButton_异形板布筋);
            this.tooLBoxs1.Controls.Add(this.tBoxButton_通长筋);
            this.tooLBoxs1.Controls.Add(this.tBoxButton_温度筋);
            this.tooLBoxs1.Controls.Add(this.tBoxButton_分布筋);
            this.tooLBoxs1.Controls.Add(this.tBoxButton_生成料表);
            this.tooLBoxs1.Controls.Add(this.tBoxButton_板负筋);
            this.tooLBoxs1.Controls.Add(this.tBoxButton_方形板);
            this.tooLBoxs1.Controls.Add(this.tButton_setup);
            this.tooLBoxs1.Controls.Add(this.tButton_rework);
            this.tooLBoxs1.Controls.Add(this.tButton_undo);
            this.tooLBoxs1.Controls.Add(this.tButton_open);
            this.tooLBoxs1.Controls.Add(this.tButton_saveas);
            this.tooLBoxs1.Controls.Add(this.tButton_save);
            this.tooLBoxs1.Controls.Add(this.tButton_new);
            this.tooLBoxs1.Location = new System.Drawing.Point(0, 0);
            this.tooLBoxs1.Name = "tooLBoxs1";
            this.tooLBoxs1.Size = new System.Drawing.Size(1007, 80);
            this.tooLBoxs1.TabIndex = 84;
            this.tooLBoxs1.框子.Add(((WControl.newTooLList)(resources.GetObject("tooLBoxs1.框子"))));
            this.tooLBoxs1.框子.Add(((WControl.newTooLList)(resources.GetObject("tooLBoxs1.框子1"))));
            this.tooLBoxs1.框子.Add(((WControl.newTooLList)(resources.GetObject("tooLBoxs1.框子2"))));
            this.tooLBoxs1.框子.Add(((WControl.newTooLList)(resources.GetObject("tooLBoxs1.框子3"))));
            this.tooLBoxs1.框子.Add(((WControl.newTooLList)(resources.GetObject("tooLBoxs1.框子4"))));
            // 
            // tBoxButton_双向通长
            // 
            this.tBoxButton_双向通长.Location = new System.Drawing.Point(534, 38);
            this.tBoxButton_双向通长.Name = "tBoxButton_双向通长";
            this.tBoxButton_双向通长.Size = new System.Drawing.Size(60, 20);
            this.tBoxButton_双向通长.TabIndex = 24;
            this.tBoxButton_双向通长.Text = "双向通长";
            this.tBoxButton_双向通长.UseVisualStyleBackColor = true;
            this.tBoxButton_双向通长.布局 = WControl.布局.上下;
            this.tBoxButton_双向通长.Click += new System.EventHandler(this.tBoxButton_双向通长_Click);
            // 
            // tButton_拾取弧线数据
            // 
            this.tButton_拾取弧线数据.Location = new System.Drawing.Point(759, 13);
            this.tButton_拾取弧线数据.Name = "tButton_拾取弧线数据";
            this.tButton_拾取弧线数据.Size = new System.Drawing.Size(85, 20);
            this.tButton_拾取弧线数据.TabIndex = 23;
            this.tButton_拾取弧线数据.Text = "拾取弧线数据";
            this.tButton_拾取弧线数据.UseVisualStyleBackColor = true;
            this.tButton_拾取弧线数据.布局 = WControl.布局.上下;
            this.tButton_拾取弧线数据.Click += new System.EventHandler(this.tButton_拾取弧线数据_Click);
            // 
            // tBoxButton_help
            // 
            this.tBoxButton_help.Image = ((System.Drawing.Image)(resources.GetObject("tBoxButton_help.Image")));
            this.tBoxButton_help.Location = new System.Drawing.Point(364, 12);
            this.tBoxButton_help.Name = "tBoxButton_help";
            this.tBoxButton_help.Size = new System.Drawing.Size(40, 46);
            this.tBoxButton_help.TabIndex = 22;
            this.tBoxButton_help.Text = "帮助";
            this.tBoxButton_help.UseVisualStyleBackColor = true;
            this.tBoxButton_help.布局 = WControl.布局.上下;
            this.tBoxButton_help.Click += new System.EventHandler(this.tBoxButton_help_Click);
            // 
            // tBoxButton_输入数据
            // 
            this.tBoxButton_输入数据.Location = new System.Drawing.Point(772, 38);
            this.tBoxButton_输入数据.Name = "tBoxButton_输入数据";
            this.tBoxButton_输入数据.Size = new System.Drawing.Size(60, 20);
            this.tBoxButton_输入数据.TabIndex = 21;
            this.tBoxButton_输入数据.Text = "输入数据";
            this.tBoxButton_输入数据.UseVisualStyleBackColor = true;
            this.tBoxButton_输入数据.布局 = WControl.布局.上下;
            this.tBoxButton_输入数据.Click += new System.EventHandler(this.tBoxButton_输入数据_Click);
            // 
            // tButton_拾取多线段数据
            // 
            this.tButton_拾取多线段数据.Location = new System.Drawing.Point(663, 38);
            this.tButton_拾取多线段数据.Name = "tButton_拾取多线段数据";
            this.tButton_拾取多线段数据.Size = new System.Drawing.Size(90, 20);
            this.tButton_拾取多线段数据.TabIndex = 20;
            this.tButton_拾取多线段数据.Text = "拾取多线段数据";
            this.tButton_拾取多线段数据.UseVisualStyleBackColor = true;
            this.tButton_拾取多线段数据.布局 = WControl.布局.上下;
            this.tButton_拾取多线段数据.Click += new System.EventHandler(this.tButton_拾取多线段数据_Click);
            // 
            // tButton_异形板布筋
            // 
            this.tButton_异形板布筋.Location = new System.Drawing.Point(663, 12);
            this.tButton_异形板布筋.Name = "tButton_异形板布筋";
            this.tButton_异形板布筋.Size = new System.Drawing.Size(90, 20);
            this.tButton_异形板布筋.TabIndex = 19;
            this.tButton_异形板布筋.Text = "异形板布筋";
            this.tButton_异形板布筋.UseVisualStyleBackColor = true;
            this.tButton_异形板布筋.布局 = WControl.布局.上下;
            this.tButton_异形板布筋.Click += new System.EventHandler(this.tButton_异形板布筋_Click);
            // 
            // tBoxButton_通长筋
            // 
            this.tBoxButton_通长筋.Location = new System.Drawing.Point(595, 13);
            this.tBoxButton_通长筋.Name = "tBoxButton_通长筋";
            this.tBoxButton_通长筋.Size = new System.Drawing.Size(50, 20);
            this.tBoxButton_通长筋.TabIndex = 13;
            this.tBoxButton_通长筋.Text = "通长筋";
            this.tBoxButton_通长筋.UseVisualStyleBackColor = true;
            this.tBoxButton_通长筋.布局 = WControl.布局.上下;
            this.tBoxButton_通长筋.Click += new System.EventHandler(this.tBoxButton_通长筋_Click);
            // 
            // tBoxButton_温度筋
            // 
            this.tBoxButton_温度筋.Location = new System.Drawing.Point(537, 13);
            this.tBoxButton_温度筋.Name = "tBoxButton_温度筋";
            this.tBoxButton_温度筋.Size = new System.Drawing.Size(50, 20);
            this.tBoxButton_温度筋.TabIndex = 12;
            this.tBoxButton_温度筋.Text = "温度筋";
            this.tBoxButton_温度筋.UseVisualStyleBackColor = true;
            this.tBoxButton_温度筋.布局 = WControl.布局.上下;
            this.tBoxButton_温度筋.Click += new System.EventHandler(this.tBoxButton_温度筋_Click);
            // 
            // tBoxButton_分布筋
            // 
            this.tBoxButton_分布筋.Location = new System.Drawing.Point(479, 38);
            this.tBoxButton_分布筋.Name = "tBoxButton_分布筋";
            this.tBoxButton_分布筋.Size = new System.Drawing.Size(50, 20);
            this.tBoxButton_分布筋.TabIndex = 11;
            this.tBoxButton_分布筋.Text = "分布筋";
            this.tBoxButton_分布筋.UseVisualStyleBackColor = true;
            this.tBoxButton_分布筋.布局 = WControl.布局.上下;
            this.tBoxButton_分布筋.Click += new System.EventHandler(this.tBoxButton_分布筋_Click);
            // 
            // tBoxButton_生成料表
            // 
            this.tBoxButton_生成料表.Image = ((System.Drawing.Image)(resources.GetObject("tBoxButton_生成料表.Image")));
            this.tBoxButton_生成料表.Location = new System.Drawing.Point(867, 13);
            this.tBoxButton_生成料表.Name = "tBoxButton_生成料表";
            this.tBoxButton_生成料表.Size = new System.Drawing.Size(57, 46);
            this.tBoxButton_生成料表.TabIndex = 10;
            this.tBoxButton_生成料表.Text = "生成料表";
            this.tBoxButton_生成料表.UseVisualStyleBackColor = true;
            this.tBoxButton_生成料表.布局 = WControl.布局.上下;
            this.tBoxButton_生成料表.Click += new System.EventHandler(this.tBoxButton_生成料表_Click);
            // 
            // tBoxButton_板负筋
            // 
            this.tBoxButton_板负筋.Location = new System.Drawing.Point(479, 12);
            this.tBoxButton_板负筋.Name = "tBoxButton_板负筋";
            this.tBoxButton_板负筋.Size = new System.Drawing.Size(50, 20);
            this.tBoxButton_板负筋.TabIndex = 8;
            this.tBoxButton_板负筋.Text = "板负筋";
            this.tBoxButton_板负筋.UseVisualStyleBackColor = true;
            this.tBoxButton_板负筋.布局 = WControl.布局.上下;
            this.tBoxButton_板负筋.Click += new System.EventHandler(this.tBoxButton_板负筋_Click);
            // 
            // tBoxButton_方形板
            // 
            this.tBoxButton_方形板.Location = new System.Drawing.Point(423, 13);
            this.tBoxButton_方形板.Name = "tBoxButton_方形板";
            this.tBoxButton_方形板.Size = new System.Drawing.Size(50, 20);
            this.tBoxButton_方形板.TabIndex = 7;
            this.tBoxButton_方形板.Text = "方形板";
            this.tBoxButton_方形板.UseVisualStyleBackColor = true;
            this.tBoxButton_方形板.布局 = WControl.布局.上下;
            this.tBoxButton_方形板.Click += new System.EventHandler(this.tBoxButton_方形板_Click);
            // 
            // tButton_setup
            // 
            this.tButton_setup.Image = ((System.Drawing.Image)(resources.GetObject("tButton_setup.Image")));
            this.tButton_setup.Location = new System.Drawing.Point(314, 12);
            this.tButton_setup.Name = "tButton_setup";
            this.tButton_setup.Size = new System.Drawing.Size(40, 46);
            this.tButton_setup.TabIndex = 6;
            this.tButton_setup.Text = "设置";
            this.tButton_setup.UseVisualStyleBackColor = true;
            this.tButton_setup.布局 = WControl.布局.上下;
            this.tButton_setup.Click += new System.EventHandler(this.tButton_setup_Click);
            // 
            // tButton_rework
            // 
            this.tButton_rework.Image = ((System.Drawing.Image)(resources.GetObject("tButton_rework.Image")));
            this.tButton_rework.Location = new System.Drawing.Point(265, 12);
            this.tButton_rework.Name = "tButton_rework";
            this.tButton_rework.Size = new System.Drawing.Size(40, 46);
            this.tButton_rework.TabIndex = 5;
            this.tButton_rework.Text = "重做";
            this.tButton_rework.UseVisualStyleBackColor = true;
            this.tButton_rework.布局 = WControl.布局.上下;
            this.tButton_rework.Click += new System.EventHandler(this.tButton_rework_Click);
            // 
            // tButton_undo
            // 
            this.tButton_undo.Image = ((System.Drawing.Image)(resources.GetObject("tButton_undo.Image")));
            this.tButton_undo.Location = new System.Drawing.Point(216, 12);
            this.tButton_undo.Name = "tButton_undo";
            this.tButton_undo.Size = new System.Drawing.Size(40, 46);
            this.tButton_undo.TabIndex = 4;
            this.tButton_undo.Text = "恢复";
            this.tButton_undo.UseVisualStyleBackColor = true;
            this.tButton_undo.布局 = WControl.布局.上下;
            this.tButton_undo.Click += new System.EventHandler(this.tButton_undo_Click);
            // 
            // tButton_open
            // 
            this.tButton_open.Image = ((System.Drawing.Image)(resources.GetObject("tButton_open.Image")));
            this.tButton_open.Location = new System.Drawing.Point(60, 12);
            this.tButton_open.Name = "tButton_open";
            this.tButton_open.Size = new System.Drawing.Size(40, 46);
            this.tButton_open.TabIndex = 3;
            this.tButton_open.Text = "打开";
            this.tButton_open.UseVisualStyleBackColor = true;
            this.tButton_open.布局 = WControl.布局.上下;
            this.tButton_open.Click += new System.EventHandler(this.tButton_open_Click);
            // 
            // tButton_saveas
            // 
            this.tButton_saveas.Image = ((System.Drawing.Image)(resources.GetObject("tButton_saveas.Image")));
            this.tButton_saveas.Location = new System.Drawing.Point(160, 12);
            this.tButton_saveas.Name = "tButton_saveas";
            this.tButton_saveas.Size = new System.Drawing.Size(40, 46);
            this.tButton_saveas.TabIndex = 2;
            this.tButton_saveas.Text = "另存为";
            this.tButton_saveas.UseVisualStyleBackColor = true;
            this.tButton_saveas.布局 = WControl.布局.上下;
            this.tButton_saveas.Click += new System.EventHandler(this.tButton_saveas_Click);
            // 
            // tButton_save
            // 
            this.tButton_save.Image = ((System.Drawing.Image)(resources.GetObject("tButton_save.Image")));
            this.tButton_save.Location = new System.Drawing.Point(110, 12);
            this.tButton_save.Name = "tButton_save";
            this.tButton_save.Size = new System.Drawing.Size(40, 46);
            this.tButton_save.TabIndex = 1;
            this.tButton_save.Text = "保存";
            this.tButton_save.UseVisualStyleBackColor = true;
            this.tButton_save.布局 = WControl.布局.上下;
            this.tButton_save.Click += new System.EventHandler(this.tButton_save_Click);
            // 
            // tButton_new
            // 
            this.tButton_new.Image = ((System.Drawing.Image)(resources.GetObject("tButton_new.Image")));
            this.tButton_new.Location = new System.Drawing.Point(10, 12);
            this.tButton_new.Name = "tButton_new";
            this.tButton_new.Size = new System.Drawing.Size(40, 46);
            this.tButton_new.TabIndex = 0;
            this.tButton_new.Text = "新建";
            this.tButton_new.UseVisualStyleBackColor = true;
            this.tButton_new.布局 = WControl.布局.上下;
            this.tButton_new.Click += new System.EventHandler(this.tButton_new_Click);
            // 
            // timer1
            // 
            this.timer1.Enabled = true;
            this.timer1.Interval = 3600000;
            this.timer1.Tick += new System.EventHandler(this.timer1_Tick);
            // 
            // tBoxButton_L型板
            // 
            this.tBoxButton_L型板.Location = new System.Drawing.Point(422, 38);
            this.tBoxButton_L型板.Name = "tBoxButton_L型板";
            this.tBoxButton_L型板.Size = new System.Drawing.Size(50, 20);
            this.tBoxButton_L型板.TabIndex = 25;
            this.tBoxButton_L型板.Text = "L型板";
            this.tBoxButton_L型板.UseVisualStyleBackColor = true;
            this.tBoxButton_L型板.布局 = WControl.布局.上下;
            this.tBoxButton_L型板.Click += new System.EventHandler(this.tBoxButton_方形板_Click);
            // 
            // tBoxButton_梯形板
            // 
            this.tBoxButton_梯形板.Location = new System.Drawing.Point(595, 38);
            this.tBoxButton_梯形板.Name = "tBoxButton_梯形板";
            this.tBoxButton_梯形板.Size = new System.Drawing.Size(50, 20);
            this.tBoxButton_梯形板.TabIndex = 26;
            this.tBoxButton_梯形板.Text = "梯形板";
            this.tBoxButton_梯形板.UseVisualStyleBackColor = true;
            this.tBoxButton_梯形板.布局 = WControl.布局.上下;
            this.tBoxButton_梯形板.Click += new System.EventHandler(this.tBoxButton_通长筋_Click);
            // 
            // FloorForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1009, 453);
            this.Controls.Add(this.tooLBoxs1);
            this.Controls.Add(this.splitContainer1);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "FloorForm";
            this.Text = "楼板";
            this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.FloorForm_FormClosing);
            this.Load += new System.EventHandler(this.FloorForm_Load);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel1.PerformLayout();
            this.splitContainer1.Panel2.ResumeLayout(false);
            this.splitContainer1.Panel2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
            this.splitContainer1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).EndInit();
            this.tooLBoxs1.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        /// <summary>
        /// Signature of onSetArrayList, which carries the list built by the YXDB passes.
        /// </summary>
        public delegate void onSetArrayListEventHandler(ArrayList arrL);

        /// <summary>
        /// Signature of onSetDataTable, which carries the seven-column detail table.
        /// </summary>
        public delegate void onSetDataTableEventHandler(DataTable data);
    }
}
