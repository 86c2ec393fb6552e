/*
 * Wires the main window's events (menus, timers, keys, grids, tabs, tool forms and a named-pipe
 * listener), which feed rows into DetailGrid and save them with DetailGrid.SaveDataGridView under
 * t_setup.Open_path. Unsaved state lives in button_Save.Enabled and TableSetup.bool_save: edits
 * set them, and button_Save_Click, timer2_Tick and SaveDataGridView clear them after a save.
 * currentGrid and curRow are set by grid mouse-downs, tab changes and ValidateTargetTable, and the
 * diagram, tree and decomposition handlers read them. Tool forms hand in a DataTable through
 * DataTableToDetailTable1, while StartPipeServer takes a list from another process and passes it
 * to Receive on the UI thread. Both paths run ValidateTargetTable before inserting. On closing,
 * settings are serialized and expired dated backups are deleted.
 */
using System;
using System.Data;
using System.Drawing;
using System.Media;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using System.Runtime.Serialization.Formatters.Binary;
using System.Collections;
using System.IO.Pipes;
using System.IO;

using DataTables;
using Publics;
using Ediagram;
using Parts;
using EBNews;

namespace UI
{
    public partial class MainForm:Form
    {
        /// <summary>
        /// 扩展功能菜单项
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void AddExtendedFunctionMenu()
        {
            // Without the 扩展功能 folder no menu is added at all, so the top-level menu only appears
            // once that folder exists and holds at least one DLL.
            string pathExtended = Application.StartupPath + "\\扩展功能";
            if(!Directory.Exists(pathExtended))return;
            string[] pluginDlls =Directory.GetFiles(Application.StartupPath + "\\扩展功能", "*.dll");
            if (pluginDlls.Length > 0)
			{
                System.Collections.Generic.List<string> pluginDllNames = new System.Collections.Generic.List<string>();
                foreach (string pluginDll in pluginDlls)
				{
                    // Keeps the text after the last backslash and drops the four-character ".dll"
                    // extension; for a path ending in "\Foo.dll" the seven characters after the
                    // backslash become "Foo".
                    pluginDllNames.Add(pluginDll.Substring(pluginDll.LastIndexOf("\\") + 1, pluginDll.Length - pluginDll.LastIndexOf("\\") - 5));
				}
                if (pluginDllNames.Count > 0)
				{
                    // Every DLL entry, and also the fixed 扩展功能开发 entry, shares
                    // windowNewMenu_Click, which tells them apart by their menu text.
                    ToolStripMenuItem ts1 = new ToolStripMenuItem("扩展功能");
                    menuStrip1.Items.Add(ts1);
                    ToolStripMenuItem ts = new ToolStripMenuItem("扩展功能开发", null, new System.EventHandler(windowNewMenu_Click));
                    ts1.DropDownItems.Add(ts);
                    for (int i=0;i<pluginDllNames.Count;i++)
					{
                         ts = new ToolStripMenuItem(pluginDllNames[i], null, new System.EventHandler(windowNewMenu_Click));
                         ts1.DropDownItems.Add(ts);
					}
				}
			}
        }

        /// <summary>
        /// 扩展功能菜单项绑定事件
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void windowNewMenu_Click(object sender, System.EventArgs e)
        {
            // For a ToolStripMenuItem, ToString returns its Text, so the sender's caption decides
            // whether to open the development dialog or a plugin file.
            if (sender.ToString() == "扩展功能开发")
            {
                ManifestoForm mf = new ManifestoForm(Properties.Settings.Default.HostsSources);
                mf.ShowDialog();
            }
            else
            {
                // Rebuilds the DLL path from the menu caption, so the caption must equal the file
                // name without extension as produced by AddExtendedFunctionMenu.
                System.Diagnostics.Process.Start(Application.StartupPath + "\\扩展功能\\" + sender.ToString() + ".dll");
            }

        }

        /// <summary>
        /// 主窗口添加关闭事件项
        /// 提示保存数据
        /// 执行相关配置文件的保存
        /// 清除设置的天数之外所有保存下来的数据文件
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void MainForm_FormClosing(object sender, System.Windows.Forms.FormClosingEventArgs e)
        {
            // Asks only when there are unsaved edits; Cancel keeps the window open and returns
            // before any settings are written, while No skips the table save but still persists
            // the settings below.
            if (button_Save.Enabled || TableSetup.bool_save)
            {
                DialogResult res = MessageBox.Show("是否执行保存操作？", "退出程序", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Asterisk);
                if (res == DialogResult.Cancel)
                {
                    e.Cancel = true; return;
                }
                else if (res == DialogResult.Yes)
                {
                    DetailGrid.SaveDataGridView(DetailGrid, t_setup.Open_path, "");
                }

            }
            // Records which side the tool strip is docked on (1 for left, 0 otherwise) so the
            // layout can be restored next start.
            if (toolStrip1.Parent.Dock == DockStyle.Left) g_setup.toolStrip_location = 1;
            else g_setup.toolStrip_location = 0;
            FormSize(0);
            g_setup.XmlSerialize(setPath + "\\" + PublicConfig.GlobalSetupFile, g_setup);
            // essInfo.time is overwritten only when the static EssInfo.maxTime is positive;
            // otherwise the stored value is kept.
            if (EssInfo.maxTime > 0)essInfo.time = EssInfo.maxTime;
            essInfo.l = UI.Properties.Settings.Default.RetryCount;
            essInfo.XmlSerialize(Application.StartupPath + "\\" + PublicConfig.EssInfoFile, essInfo);  //序列化
            UI.Properties.Settings.Default.Save();
            FileTree.ToDatatable(0);
            // Backup cleanup runs last, after all settings have been written.
            DeleteBackup();
        }

        /// <summary>
        /// 删除过期的备份文件
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void DeleteBackup()
        {
            // Cleanup needs both a retention setting in gjbbfbl and an open table path; with
            // either empty nothing is deleted.
            if (g_setup.gjbbfbl != null && g_setup.gjbbfbl!="" && (t_setup.Open_path ?? "")!="")
            {
                int index = t_setup.Open_path.IndexOf("变更记录");
                // The part of Open_path before the first 变更记录 is treated as a folder under the
                // startup path, and its immediate subfolders are scanned for dated files.
                string path1 = t_setup.Open_path.Substring(0, index);
                string path = Application.StartupPath+ "\\" + path1;
                if (!Directory.Exists(path)) return;
                // time is the retention period in days, added to the file's OLE Automation date
                // below, where one unit equals one day.
                int time = helper.TextToInt(g_setup.gjbbfbl);
                // Matches a two-digit year, a month and a day separated by '-' or '/', such as
                // yy-m-d; the match is taken from the full file path, not only the file name.
                string str = @"(\d{2}(-|/)\d{1,2}(-|/)\d{1,2})";
                string[] dirs = Directory.GetDirectories(path);
                for (int i = 0; i < dirs.Length; i++)
                {
                    // Only files directly inside each subfolder are examined; files in the root
                    // folder or deeper levels are untouched.
                    string[] f = Directory.GetFiles(dirs[i]);
                    foreach (string o in f)
                    {
                        if (o != "" && Regex.IsMatch(o, str))
                        {
                            Match m = Regex.Match(o, str);
                            // Prefixing "20" turns the two-digit year into a four-digit one so
                            // DateTime.Parse reads it as a full date.
                            DateTime dt = DateTime.Parse("20" + m.Value);
                            // With time = 30, a file is deleted once its embedded date is more
                            // than 30 days before the current moment.
                            if (dt.ToOADate() + time < DateTime.Now.ToOADate())
                            {
                                File.Delete(o);
                            }

                        }
                    }
                }
            }
        }

        /// <summary>
        /// 主窗体定时器，自动备份表格内容，并弹出通知
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void timer1_Tick(object sender, EventArgs e)
        {
            // Writes a copy of the detail table into the Backup subfolder on every tick, whether
            // or not anything changed, and leaves the unsaved flags alone.
            DetailGrid.SaveDataGridView(DetailGrid, t_setup.Open_path, "\\Backup\\");
            try
            {
                // A notice is shown only when the static EssInfo.InForm is non-empty and differs
                // from the one already recorded in essInfo.inform, so each notice appears once.
                if (EssInfo.InForm != "" && EssInfo.InForm != essInfo.inform)
                {
                    string str = EssInfo.InForm;
                    // The notice text is expected as "start|end|content"; fewer than three parts
                    // means nothing is shown.
                    string[] get = str.Split(new char[] { '|' });
                    if (get.Length > 2)
                    {
                        DateTime start = DateTime.Parse(get[0]);
                        DateTime end = DateTime.Parse(get[1]);
                        DateTime dt = EssInfo.ser.sjksj();
                        // The notice opens only while the time from EssInfo.ser.sjksj() lies
                        // within the start and end range, both ends included.
                        if (dt >= start && dt <= end)
                        {
                            EBNews.JALMERENNew ejn = new JALMERENNew(get[2]);
                            ejn.ShowDialog();
                            // Storing the shown notice and serializing essInfo right away stops it
                            // from reappearing on the next tick or after a restart.
                            essInfo.inform = EssInfo.InForm;
                            essInfo.XmlSerialize(Application.StartupPath + "\\" + PublicConfig.EssInfoFile, essInfo);
                        }
                    }
                }
            }
            catch
            { }
        }

        /// <summary>
        /// 主表格另存为定时器
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void timer2_Tick(object sender, EventArgs e)
        {
            // Autosaves only when there are unsaved edits, then clears both flags as a manual save
            // would.
            if (button_Save.Enabled || TableSetup.bool_save)
            {
                DetailGrid.SaveDataGridView(DetailGrid, t_setup.Open_path, "");
                button_Save.Enabled = false;
                TableSetup.bool_save = false;
            }
        }

        /// <summary>
        /// 主窗口按键处理
        /// Del时启用保存
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            // Key handling applies only while one of the two grid tabs is active; other tabs get
            // default processing.
            if (tabControl1.SelectedTab.Name == "明细表" || tabControl1.SelectedTab.Name == "编辑表")
            {
                if (keyData == Keys.Return)
                {
                    // Enter goes to the active grid's own Keys_Enter, and returning true stops the
                    // grid's default Enter behaviour from also running.
                    if(tabControl1.SelectedTab.Name != "编辑表")DetailGrid.Keys_Enter();
                    else detailGridTwo.Keys_Enter();
                    return true;
                }
                else if (keyData == Keys.Delete)
                {
                    // Delete only marks the table as changed and then falls through to base
                    // processing, so the grid still performs the deletion.
                    button_Save.Enabled = true;
                }
            }
            return base.ProcessCmdKey(ref msg, keyData);
        }

        /// <summary>
        /// 快捷键
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        void MainForm_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Control && e.KeyCode == Keys.S)//Ctrl+S Save;
            {
                // Ctrl+S on the 编辑表 tab saves through SS_Save_Click; every other tab saves the
                // detail table.
                if (tabControl1.SelectedTab.Name == "编辑表") SS_Save_Click(null, null);
                else button_Save_Click(null, null);
            }
            else if (e.Control && e.KeyCode == Keys.E)//Ctrl+E 切换;
            {
                // Ctrl+E toggles the right-hand tab control between the 简图库 and 表单管理 pages.
                if (tabControl2.SelectedTab.Name == "简图库") tabControl2.SelectedTab = 表单管理;
                else tabControl2.SelectedTab = 简图库;
            }
        }

        /// <summary>
        /// 主窗口添加键盘事件项
        /// 判断键盘是否按下
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        void MainForm_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Key sounds play only when t_setup.Kqyybb is on.
            if (!t_setup.Kqyybb) return;
            string str = e.KeyChar.ToString();
            // The apostrophe key is mapped to the file name "_1" instead of its own character.
            if (str == "'") str = "_1";
            string path = Application.StartupPath + @"\声音\" + str + ".wav";
            // Keys without a matching .wav file in the 声音 folder play nothing.
            if (File.Exists(path))
            {
                player.SoundLocation = path;
                player.LoadAsync();
                player.Play();
            }
        }

        /// <summary>
        /// 表格绑定双击事件
        /// 简图列打开简图窗体
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        void dataGridView_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            // Uses curRow recorded by the preceding mouse-down rather than e.RowIndex, and reacts
            // only in the diagram column of a row that has diagram data.
            if (curRow > -1 && e.ColumnIndex > -1 && currentGrid.Columns[e.ColumnIndex].Name == DataGridColumnName.Diagram_Column_Name && "" + currentGrid[DataGridColumnName.Diagram_Column, curRow].Value != "")
            {
                List_diagram ld;
                // A single FormDiagram instance is reused; a new one is created only if none
                // exists yet or the previous one was closed and disposed.
                if (formDiagram == null || formDiagram.IsDisposed)
                {
                    ld = List_diagram.ExRead("" + currentGrid[DataGridColumnName.Diagram_Column, curRow].Value);
                    formDiagram = new FormDiagram(currentGrid, ld, true, "" + currentGrid[DataGridColumnName.Jh_Column, curRow].Value);
                    formDiagram.tabControl2 = tabControl2;
                    formDiagram.Show();
                }
                else
                {
                    ld = List_diagram.ExRead("" + currentGrid[DataGridColumnName.Diagram_Column, curRow].Value);
                    // An open diagram window is reloaded with the clicked row's data and restored
                    // from minimized before being brought to the front.
                    formDiagram.RebackDiagram(ld, true, "" + currentGrid[DataGridColumnName.Jh_Column, curRow].Value);
                    formDiagram.WindowState = FormWindowState.Normal;
                    formDiagram.Activate();
                }
            }
        }

        /// <summary>
        /// 表格绑定鼠标点击事件
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        void dataGridView_CellMouseDown(object sender, DataGridViewCellMouseEventArgs e)
        {
            // Stores the clicked grid, row and column in shared fields that the double-click, tree
            // and decomposition handlers read later.
            currentGrid = (DataGridView)sender;
            curRow = e.RowIndex;
            curCol = e.ColumnIndex;
            // Shows RowCount minus one as the total and curRow plus one as the 1-based current
            // row; a header click has row index -1 and shows 0.
            toolStripStatusLabel1.Text = "总行数：" + (currentGrid.RowCount - 1) + "    当前行数：" + (curRow + 1) + "(当前选中行)    ";
            // Re-enables the save button when bool_save says there are unsaved edits but the
            // button was turned off.
            if (TableSetup.bool_save && !button_Save.Enabled) button_Save.Enabled = true;
        }

        /// <summary>
        /// 左上TabControl索引修改后触发的时间
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        void tabControl1_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Keeps currentGrid matched to the visible grid tab so grid commands act on the table
            // being viewed.
            if (tabControl1.SelectedTab.Name == "编辑表")
            {
                currentGrid = detailGridTwo;
            }
            else if (tabControl1.SelectedTab.Name == "明细表")
            {
            currentGrid = DetailGrid;
            }
            else if (tabControl1.SelectedTab.Name == "应用统计")
            {
                ToCover();
            }
        }

        /// <summary>
        /// 右上TabControl索引修改后触发的时间
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        void tabControl2_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (tabControl2.SelectedTab.Name == "简图库")
            {
                // Rebuilds the list from scratch each time the 简图库 page opens, so it reflects the
                // current grid.
                treeView2.Nodes.Clear();
                int j = 0;
                // Skips the grid's last row, and rows with an empty first cell get no node.
                for (int i = 0; i < currentGrid.RowCount - 1; i++)
                {
                    if ("" + currentGrid[0, i].Value != "")
                    {
                        // j numbers only the rows that got a node, so labels run 1, 2, 3 without
                        // gaps even when blank rows sit between them.
                        j++;
                        TreeNode tn = new TreeNode();
                        tn.Text = "" + j + ". " + currentGrid[0, i].Value;
                        // The node Name keeps the grid row index, linking each node back to its
                        // row even though the displayed number differs.
                        tn.Name = i.ToString();
                        treeView2.Nodes.Add(tn);
                    }

                }
            }
        }

        /// <summary>
        /// 楼栋编号文本框
        /// 校验文件夹的有效性
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        void textBox_ldbh_Leave(object sender, EventArgs e)
        {
            // An illegal character only triggers a warning; the text is kept as typed and focus is
            // not held in the box.
            if (textBox_ldbh.Text.IndexOfAny(new char[] { '\\', '/', ':', '*', '?', '"', '>', '<', '|', ' ' }) >= 0)
            {
                MessageBox.Show("文件名中不能含有下列任何字符：\n 井号('#') 反斜杠('\\') 正斜杠('/') 冒号(':') 星号('*') 问号('?') 双引号('\"') 大于('>') 小于('<') 竖线('|')", "异常");
            }
            // Leaving the box always marks the table as changed, even when the text was not
            // edited.
            button_Save.Enabled = true;
            TableSetup.bool_save = true;
        }

        /// <summary>
        /// 显示版本文本框
        /// 保证版本在1~99
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        void textBox_xtcs_Leave(object sender, EventArgs e)
        {
            int i = DetailGrid.TextToInt(textBox_xtcs.Text);
            // Values outside 1 to 99 are reset to "1"; for example, 0 or 150 both become 1.
            if (i < 1 || i > 99)
            {
                textBox_xtcs.Text = "1";
            }
            button_Save.Enabled = true;
            TableSetup.bool_save = true;
        }

        /// <summary>
        /// 锁定表格的CheckBox
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        void checkBox_lock_CheckedChanged(object sender, EventArgs e)
        {
            if (checkBox_lock.Checked)
            {
                // Locking makes the whole current grid read-only and stops row resizing.
                currentGrid.ReadOnly = true;
                currentGrid.AllowUserToResizeRows = false;
            }
            else
            {
                currentGrid.ReadOnly = false;
                currentGrid.AllowUserToResizeRows = true;
                // After unlocking, the diagram column stays read-only, so diagram data is only
                // changed through the diagram window.
                currentGrid.Columns["Diagram_Column"].ReadOnly = true;
            }
            // The lock state is also stored in TableSetup.bool_lock.
            TableSetup.bool_lock = checkBox_lock.Checked;
        }

        /// <summary>
        /// FolderView单击事件
        /// 切换到明细表
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        void treeView1_NodeMouseClick(object sender, TreeNodeMouseClickEventArgs e)
        {
            // Clicking a folder node switches to the detail table unless the edit table is active,
            // which is left in place.
            if (tabControl1.SelectedTab.Name != "编辑表")
            {
                currentGrid = DetailGrid;
                tabControl1.SelectedTab = 明细表;
            }
        }

        #region 菜单栏或者工具栏的按钮

        /// <summary>
        /// 保存按钮，将表格数据保存
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        void button_Save_Click(object sender, EventArgs e)
        {
            // Clears both unsaved flags once the detail table is written to Open_path.
            DetailGrid.SaveDataGridView(DetailGrid, t_setup.Open_path, "");
            button_Save.Enabled = false;
            TableSetup.bool_save = false;
        }

        /// <summary>
        /// 备份按钮，将表格数据保存至Backup文件夹下
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        void button_Backup_Click(object sender, EventArgs e)
        {
            // Unlike a normal save, a backup leaves the unsaved flags unchanged, so the table
            // still counts as modified.
            DetailGrid.SaveDataGridView(DetailGrid, t_setup.Open_path, "\\Backup\\");
        }

        /// <summary>
        /// 撤销按钮，撤销（重新做）
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        void button_Undo_Click(object sender, EventArgs e)
        {
            DetailGrid.Undos();
        }

        /// <summary>
        /// 重做按钮
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        void button_Rework_Click(object sender, EventArgs e)
        {
            DetailGrid.Rework();
        }

        /// <summary>
        /// 备注按钮
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        void button_remind_Click(object sender, EventArgs e)
        {
            // Keeps the note text from before the dialog so a change made in the modal dialog can
            // be detected afterwards.
            string strRemind = TableSetup.tx;
            RemindForm remindForm = new RemindForm();
            remindForm.ShowDialog();
            // The button turns red when a note of at least two characters exists and gray
            // otherwise.
            if (TableSetup.tx.Length < 2)
            {
                button_remind.ForeColor = Color.Gray;
            }
            else
            {
                button_remind.ForeColor = Color.Red;
            }
            // Only an actual change to the note marks the table as unsaved.
            if (strRemind != TableSetup.tx)
            {
                TableSetup.bool_save = true;
                button_Save.Enabled = true;
            }
        }

        /// <summary>
        /// 系统设置
        /// 设置程序运行需要的参数
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        void 系统设置ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            SystemSetupForm ssf = new SystemSetupForm();
            // The settings form receives the main form's essInfo, g_setup and t_setup and is shown
            // without blocking the main window.
            ssf.essInfo = essInfo;
            ssf.g_setup = g_setup;
            ssf.t_setup = t_setup;
            ssf.Show();
        }

        /// <summary>
        /// 【工具条】楼梯的绑定事件
        /// 打开楼梯【工具窗体】
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        void 楼梯ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            StairsForm sf = new StairsForm();
            // The stairs form returns its result through onSetDataTable, which passes it to
            // DataTableToDetailTable1 for insertion into the detail table.
            sf.onSetDataTable += new StairsForm.onSetDataTableEventHandler(DataTableToDetailTable1);//函数指针执行赋值
            sf.t_setup = t_setup;                   //结构参数赋值
            sf.Show();
        }

        /// <summary>
        /// 【工具条】承台的绑定事件
        /// 打开承台【工具窗体】
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        void 承台ToolStripMenuItem1_Click(object sender, EventArgs e)
        {
            CushionCapForm ccf = new CushionCapForm();
            // The pile-cap form is the only tool form here that also receives g_setup.
            ccf.onSetDataTable += new CushionCapForm.onSetDataTableEventHandler(DataTableToDetailTable1);//函数指针执行赋值
            ccf.g_setup = g_setup;                  //单位制是公共参数
            ccf.t_setup = t_setup;                  //软件启动参数
            ccf.Show();
        }

        /// <summary>
        /// 【工具条】基坑支护的绑定事件
        /// 打开基坑支护【工具窗体】
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        void 基坑ToolStripMenuItem1_Click(object sender, EventArgs e)
        {
            FoundationDitchForm fdf = new FoundationDitchForm();
            // The foundation-pit form returns rows through the same DataTableToDetailTable1 path
            // as the other tool forms.
            fdf.onSetDataTable += new FoundationDitchForm.onSetDataTableEventHandler(DataTableToDetailTable1);//函数指针执行赋值
            fdf.t_setup = t_setup;
            fdf.Show();
        }

        /// <summary>
        /// 【菜单栏】帮助的绑定事件
        /// 打开帮助文件
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        void 使用帮助ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            helper.help();
        }

        /// <summary>
        /// 在线视频的绑定事件
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        void 在线视频ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            System.Diagnostics.Process.Start("http://video.vendor.example/index.aspx");
        }

        /// <summary>
        /// 论坛的绑定事件
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        void e筋论坛ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            System.Diagnostics.Process.Start("http://forum.vendor.example/");
        }

        /// <summary>
        /// 显示版本信息及反馈
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        void 关于EJINToolStripMenuItem_Click(object sender, EventArgs e)
        {
            VersionInfForm vif = new VersionInfForm();
            vif.Show();
        }

        /// <summary>
        /// E筋网的绑定事件
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        void E筋网_Click(object sender, EventArgs e)
        {
            System.Diagnostics.Process.Start("http://portal.vendor.example/");
        }

        #endregion

        #region 自定义函数

        /// <summary>
        /// 将工具条解析出来的datatable插入表格
        /// </summary>
        /// <param name="dt">工具条生成或修改的datatable</param>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        void DataTableToDetailTable1(DataTable dt)
        {
            // An empty DataTable is ignored without any message; otherwise the target table is
            // checked before rows are added.
            if (dt.Rows.Count > 0)
            {
                if (!ValidateTargetTable()) return;
                DetailGrid.ToDetailTable(DetailGrid, dt, null, -1);
                // Saving straight after insertion means rows from a tool form are written to disk
                // at once.
                SaveDataGridView();
            }
        }

        /// <summary>
        /// 保存明细表并记录临时数据
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void SaveDataGridView()
        {
            // Writes the table, clears both unsaved flags and then stores temporary data through
            // SaveTemp.
            DetailGrid.SaveDataGridView(DetailGrid, t_setup.Open_path, "");
            button_Save.Enabled = false;
            TableSetup.bool_save = false;
            DetailGrid.SaveTemp();
        }

        /// <summary>
        /// 开启一个子线程守护程序
        /// 接收**.exe程序临时传递的参数
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void StartPipeServer()
        {
            // Loops forever and blocks in WaitForConnection, so it must not run on the UI thread.
            while (true)
            {
                try
                {
                    // Each pass creates a fresh inbound pipe server named "jalmeRenExse" allowing
                    // up to three instances, serves one connection and disposes it.
                    using (NamedPipeServerStream pipeStream = new NamedPipeServerStream("jalmeRenExse", PipeDirection.In, 3))
                    {
                        pipeStream.WaitForConnection();
                        BinaryFormatter b = new BinaryFormatter();
                        // PipeBinder limits which types the formatter may create from the incoming
                        // stream.
                        b.Binder = new PipeBinder();
                        // The received list is kept in the shared field inout_arrL, which Receive
                        // reads and then clears.
                        inout_arrL = (ArrayList)b.Deserialize(pipeStream);
                    }
                    // Invoke runs Receive on the UI thread and waits for it, since only that
                    // thread may update the grid and window.
                    this.Invoke(new MethodInvoker(Receive));//调用主线程
                }
                catch
                {
					
                }
            }
        }

        /// <summary>
        /// Only the simple types that the pipe's messages hold may be deserialized; any other type
        /// throws, and the pipe loop's catch drops that message.
        /// </summary>
        sealed class PipeBinder : System.Runtime.Serialization.SerializationBinder
        {
            public override Type BindToType(string assemblyName, string typeName)
            {
                // With throwOnError false, an unresolvable type gives null, which matches nothing
                // in the list and is rejected.
                Type t = Type.GetType(typeName + ", " + assemblyName, false);
                if (t == typeof(ArrayList) || t == typeof(string) || t == typeof(string[])
                    || t == typeof(object[]) || t == typeof(int) || t == typeof(double) || t == typeof(bool))
                    return t;
                throw new System.Runtime.Serialization.SerializationException("Type not allowed: " + typeName);
            }
        }

        /// <summary>
        /// 接收参数的函数，同DataTableToDetailTable1类似
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void Receive()
        {
            // An empty list is ignored; otherwise the same checks and save as the tool-form path
            // apply.
            if (inout_arrL.Count > 0)
            {
                if (!ValidateTargetTable()) return;
                DetailGrid.ArrayListToDetailTable(DetailGrid, inout_arrL, null, -1);
                SaveDataGridView();
                // Clearing the shared list after insertion stops the same data from being added a
                // second time.
                inout_arrL.Clear();
                // Turning TopMost on and straight off brings the main window to the front without
                // keeping it on top.
                TopMost = true;
                TopMost = false;
            }
        }

        /// <summary>
        /// 添加数据前先检测是否符合条件
        /// </summary>
        /// <returns>true 符合；false 不符合</returns>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private bool ValidateTargetTable()
        {
            bool jdjg = true;
            // A detail table with no rows, or a project still labelled "工程1", counts as no project
            // created yet.
            if(DetailGrid.RowCount == 0 ||label_lbmc.Text == "工程1")
            {
                MessageBox.Show("请先创建一个楼栋工程!", "创建工程", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                jdjg = false;
            }
            else if(checkBox_lock.Checked)
            {
                MessageBox.Show("请取消表格锁定后再进行操作!", "工程锁定中", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                jdjg = false;
            }
            // currentGrid is switched to DetailGrid even when the check fails.
            currentGrid = DetailGrid;
            return jdjg;
        }

        #endregion

        /// <summary>
        /// 通长筋接头分解处理事件
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void 通长筋接头分解ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Does nothing when the current grid has fewer than two rows, and otherwise runs the
            // decomposition on currentGrid.
            if(currentGrid.RowCount <2)return; DetailGrid.LongSteelDecomposition(currentGrid);
        }

        /// <summary>
        /// Runs the 缩尺 decomposition on currentGrid at curRow, the row recorded by the last grid
        /// mouse-down.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void 缩尺分解ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            DetailGrid.suochifenjie(currentGrid, curRow);
        }

        /// <summary>
        /// 删除当前表0根数的行
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void 删除0根数行ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Returns early when the current grid has fewer than two rows.
            if (currentGrid.RowCount < 2) return;
            DialogResult res = MessageBox.Show("是否确认操作？\n        清除所有根数为0的行！", "删除0根数行", MessageBoxButtons.OKCancel, MessageBoxIcon.Asterisk);
            if (res == DialogResult.OK)
            {
                // Walks from the bottom up so removing a row does not shift the indices of rows
                // not yet checked.
                for (int i = currentGrid.RowCount - 1; i >= 0; i--)
                {
                    // Rows with a blank count are kept; only counts that parse to 0 cause removal.
                    if ("" + currentGrid[DataGridColumnName.Number_Column, i].Value != "" && int.Parse("" + currentGrid[DataGridColumnName.Number_Column, i].Value) == 0)
                    {
                        currentGrid.Rows.Remove(currentGrid.Rows[i]);
                    }
                }
            }
        }

        /// <summary>
        /// 生成构件重量
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private void 计算构件重量ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Needs at least two rows in the detail table, so an empty table is left alone.
            if (DetailGrid.RowCount < 2) return;
            DetailGrid.Number_Weight(DetailGrid);//先通过根数算法排列根数，防止构件重量计算中断，可以记录最后的根数算法；
            // Clears existing component weights through the clear handler before new ones are
            // calculated.
            清除构件重量ToolStripMenuItem_Click(null,null);
            DetailGrid.CalGouJianWeight(DetailGrid);
        }
    }
}
