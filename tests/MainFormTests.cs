/*
 * Drives the main window against a project library on disk, where each component is an .lb file
 * under lib in a project folder and a floor folder. The tree's menus make, rename, copy, paste,
 * drag and delete these nodes. The detail grid is typed into, computed, filtered, edited from its
 * menus and saved into the component's file. Further tests cover the cover, statistics and summary
 * tabs, .pbl worksheets, rows arriving through CAD.Acad's pipe, auto-save, table conversion, the
 * about box, and starting the program as its own process. The window, tree, grid, library path and
 * helpers come from MainWindowTests, and F<T> fetches a named member of the window.
 */
using System.Collections;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DataTables;
using Publics;
using Xunit;
using UI;
using H = q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH;

/// <summary>The main window's project tree and detail grid.</summary>
public class MainFormTests : MainWindowTests
{
    public MainFormTests(MainWindowFixture fixture) : base(fixture) { }

    [Fact]
    public void A_project_floor_and_component_are_made_renamed_copied_pasted_dragged_and_deleted()
    {
        // NewComponent returns the project node, with floor 层1 and component 构件1 made as a folder
        // and an .lb file.
        TreeNode xm = NewComponent();
        string dir = Path.Combine(lib, xm.Text, "层1");
        Assert.True(File.Exists(Path.Combine(dir, "构件1.lb")));
        // label1 shows the open component's path, its parts joined by 》.
        Assert.Equal(xm.Text + "》层1》构件1", F<Label>("label1").Text);
        Assert.Equal(16, dgv.ColumnCount);
        // a project not yet listed (as after a restart) lists its floors and components when clicked
        xm.Nodes.Clear();
        Left(xm);
        Assert.Equal("层1/构件1", xm.Nodes[0].Text + "/" + xm.Nodes[0].Nodes[0].Text);

        TreeNode lc = xm.Nodes[0], gj = lc.Nodes[0];
        // Renaming a component renames its .lb file.
        Rename(gj, "梁");
        Assert.True(File.Exists(Path.Combine(dir, "梁.lb")));
        TreeMenu(gj, "复制");
        TreeMenu(lc, "粘贴");
        // Pasting into the same floor adds -复制 to the name.
        Assert.Equal("梁 梁-复制", string.Join(" ", lc.Nodes.Cast<TreeNode>().Select(n => n.Text)));
        Assert.True(File.Exists(Path.Combine(dir, "梁-复制.lb")));
        TreeMenu(lc, "复制");
        // A floor pasted into its own project gets the same suffix, and its component files come
        // along.
        TreeMenu(xm, "粘贴");
        Assert.True(File.Exists(Path.Combine(lib, xm.Text, "层1-复制", "梁-复制.lb")));
        TreeMenu(xm, "复制");
        TreeMenu(xm, "粘贴");
        // Copying the project copies its floors as they are now, 层1-复制 included.
        Assert.True(File.Exists(Path.Combine(lib, xm.Text + "-复制", "层1-复制", "梁.lb")));

        // drag 梁-复制 above 梁
        TreeNode copy = lc.Nodes[1];
        // The drop point is 2 pixels inside 梁's bounds, turned into screen coordinates because
        // DragEventArgs carries screen points.
        System.Drawing.Point at = tree.PointToScreen(new System.Drawing.Point(gj.Bounds.X + 2, gj.Bounds.Y + 2));
        Modal.Raise(tree, "OnDragDrop", new DragEventArgs(new DataObject(copy), 0, at.X, at.Y, DragDropEffects.Move, DragDropEffects.Move));
        Assert.Equal("梁-复制 梁", string.Join(" ", lc.Nodes.Cast<TreeNode>().Select(n => n.Text)));
        // The new order is written to dq_tree.xml.
        Assert.Contains("梁-复制", File.ReadAllText(Path.Combine(Application.StartupPath, "DianQiTemple", "dq_tree.xml")));

        // Confirms the delete prompt that the next menu item shows.
        Modal.Press("OK");
        TreeMenu(lc.Nodes[0], "删除");
        Assert.False(File.Exists(Path.Combine(dir, "梁-复制.lb")));
        Assert.Equal(1, lc.Nodes.Count);
    }

    /// <summary>重命名 from the node's menu, the name typed into the tree's edit box, which then loses the focus.</summary>
    void Rename(TreeNode node, string name)
    {
        TreeMenu(node, "重命名");
        tree.Controls.OfType<TextBox>().Single().Text = name;
        // EndEdit(false) commits the typed name, as losing focus would.
        node.EndEdit(false);
    }

    [Fact]
    public void A_rename_takes_the_open_table_along_only_when_the_open_node_is_renamed()
    {
        TreeNode other = NewComponent();
        // The spec typed as 320 is saved as C20, as the check below shows.
        Bar(0, "10000", "320", "3");
        Click("button_Save");
        TreeNode xm = NewComponent();
        Bar(0, "10000", "325", "2");
        // The open component's label, which renames in the other project must leave alone.
        string label = F<Label>("label1").Text;
        // the other project's floor and component have the open ones' names
        other.ExpandAll();
        // Renamed from component up to project, so the other's whole path changes while the open
        // table's does not.
        Rename(other.Nodes[0].Nodes[0], "LB3");
        Rename(other.Nodes[0], "层B");
        Rename(other, other.Text + "B");
        Assert.Equal(label, F<Label>("label1").Text);
        // The save goes only to the open table's own file.
        Click("button_Save");
        System.Func<string, string> saved = lb => (string)((LiaoBiao)new Methods().BinaryDeserialize(Path.Combine(lib, lb))).dataTable.Rows[0]["Number10"];
        // LB3 keeps C20 and the open 构件1 gets C25.
        Assert.Equal("C20 C25", saved(Path.Combine(other.Text, "层B", "LB3.lb")) + " " + saved(Path.Combine(xm.Text, "层1", "构件1.lb")));

        Rename(xm.Nodes[0].Nodes[0], "梁");
        Rename(xm.Nodes[0], "二层");
        Rename(xm, xm.Text + "A");
        // Renaming the open component's nodes moves the label to the new path.
        Assert.Equal(xm.Text + "》二层》梁", F<Label>("label1").Text);
        // 318 is saved as C18 in the file at the renamed path.
        Type(0, "Number10", "318");
        Click("button_Save");
        Assert.Equal("C18", saved(Path.Combine(xm.Text, "二层", "梁.lb")));
    }

    [Fact]
    public void Rows_typed_are_computed_saved_and_read_back_when_the_component_is_opened_again()
    {
        TreeNode xm = NewComponent();
        // 2*3 is worked out to 6 in Number13.
        Bar(0, "10000", "325", "2*3");
        Assert.Equal("KL1|C25|6", Cells(0, "Number1", "Number10", "Number13"));
        // The weight columns are kept as shown, to compare after reopening.
        string weight = Cells(0, "Number11", "Number14");
        Assert.True(F<Button>("button_Save").Enabled);
        Click("button_Save");
        // Saving disables the save button until the next edit.
        Assert.False(F<Button>("button_Save").Enabled);
        TreeMenu(xm.Nodes[0], "新建构件");
        // A new component opens an empty grid with only the new-row line.
        Assert.Equal(1, dgv.RowCount);
        // Opening the first component again reads its saved rows back.
        Left(xm.Nodes[0].Nodes[0]);
        Assert.Equal("KL1|C25|6|" + weight, Cells(0, "Number1", "Number10", "Number13", "Number11", "Number14"));
    }

    [Fact]
    public void The_program_starts_beside_its_companion_program_as_the_trial_edition()
    {
        // Without this server beside it the program exits by itself within 20 s; finally moves the
        // file back so later tests find it.
        string server = Path.Combine(Application.StartupPath, "WebBrowserServer.exe");
        // its own temp folder, where its pipe server makes its socket, so this window's server keeps the name
        ProcessStartInfo info = new ProcessStartInfo("mono", "UI.exe") { WorkingDirectory = Application.StartupPath, UseShellExecute = false };
        info.EnvironmentVariables["TMPDIR"] = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ui-start")).FullName;
        System.Func<Process> start = () => Process.Start(info);
        File.Move(server, server + ".off");
        try { Assert.True(start().WaitForExit(20000)); }
        finally { File.Move(server + ".off", server); }
        Process ui = start();
        // With the server back, the program is still running after 8 s and is then killed.
        Assert.False(ui.WaitForExit(8000));
        ui.Kill();
        ui.WaitForExit();
        System.Threading.Thread.Sleep(500); // its windows gone before this window asks X where the pointer is
        // The test's own main window is checked afterwards: its title, and the menu items that are
        // disabled in the trial edition.
        Assert.Equal("土建明细", main.Text);
        Assert.False(F<ToolStripItem>("斜屋面梁").Enabled || F<ToolStripItem>("人防页面").Enabled || F<ToolStripItem>("分段通长筋ToolStripMenuItem").Enabled);
    }

    [Fact]
    public void The_grid_is_filtered_by_a_column_edited_from_its_menu_found_and_replaced_and_backed_up()
    {
        NewComponent();
        Bar(0, "10000", "325", "2");
        Bar(1, "10000", "320", "3");
        int spec = dgv.Columns["Number10"].Index;
        // A left click on the Number10 header makes that column the one comboBox1 filters by.
        Modal.Raise(dgv, "OnColumnHeaderMouseClick", new DataGridViewCellMouseEventArgs(spec, -1, 5, 5, new MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)));
        F<ComboBox>("comboBox1").SelectedItem = "C20";
        // Choosing C20 hides the C25 row.
        Assert.Equal("False True", dgv.Rows[0].Visible + " " + dgv.Rows[1].Visible);
        // The checkbox click brings the hidden row back.
        Modal.Raise(F<CheckBox>("checkBox1"), "OnClick", System.EventArgs.Empty);
        Assert.True(dgv.Rows[0].Visible);

        Modal.Raise(dgv, "OnCellMouseDown", new DataGridViewCellMouseEventArgs(spec, 0, 5, 5, new MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)));
        ContextMenuStrip menu = F<ContextMenuStrip>("contextMenuStrip1");
        // 插入行 puts an empty row under the clicked row 0.
        Modal.Raise(menu, "OnItemClicked", new ToolStripItemClickedEventArgs(menu.Items.Cast<ToolStripItem>().First(i => i.Text == "插入行")));
        Assert.Equal("C25||C20", string.Join("|", Enumerable.Range(0, 3).Select(r => "" + dgv["Number10", r].Value)));
        Modal.Raise(dgv, "OnCellMouseDown", new DataGridViewCellMouseEventArgs(spec, 1, 5, 5, new MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)));
        Modal.Raise(menu, "OnItemClicked", new ToolStripItemClickedEventArgs(menu.Items.Cast<ToolStripItem>().First(i => i.Text == "查找替换")));
        dgv.CurrentCell = dgv["Number10", 1];
        Form seek = Application.OpenForms.OfType<Tool.SeekReplaceForm>().Single();
        seek.Controls.Find(H.Ushn1vyok(60), true)[0].Text = "C2";
        seek.Controls.Find(H.Ushn1vyok(1676), true)[0].Text = "C3";
        ((Button)seek.Controls.Find(H.Ushn1vyok(1740), true)[0]).PerformClick();
        seek.Dispose();
        // C2 replaced by C3 turns C25 and C20 into C35 and C30; the empty row is untouched.
        Assert.Equal("C35||C30", string.Join("|", Enumerable.Range(0, 3).Select(r => "" + dgv["Number10", r].Value)));

        // Backups go under Liaobiao, in a folder for the open project and then its floor.
        string backups = Path.Combine(Application.StartupPath, "Liaobiao", F<string>("open_xm"), "层1");
        Click("button_Backup");
        // One xml file named after the component.
        Assert.Single(Directory.GetFiles(backups, "构件1*.xml"));
    }

    [Fact]
    public void A_right_click_on_a_row_header_opens_the_row_menu_whose_items_edit_that_row()
    {
        NewComponent();
        Bar(0, "10000", "325", "2");
        Bar(1, "10000", "320", "3");
        ContextMenuStrip menu = F<ContextMenuStrip>("contextMenuStrip1");
        System.Action<DataGridView, int, string> rowMenu = (grid, row, item) =>
        {
            // on a row header Mono's grid raises MouseDown but no CellMouseDown
            menu.Items.Clear();
            Modal.Raise(grid, "OnMouseDown", new MouseEventArgs(MouseButtons.Right, 1, 5, grid.GetRowDisplayRectangle(row, false).Y + 5, 0));
            // The menu was cleared first, so this list shows the mouse-down rebuilt it.
            Assert.Equal("复制 剪切 插入行 隐藏行 修改行高 删行", string.Join(" ", menu.Items.Cast<ToolStripItem>().Select(i => i.Text)));
            Modal.Raise(menu, "OnItemClicked", new ToolStripItemClickedEventArgs(menu.Items.Cast<ToolStripItem>().First(i => i.Text == item)));
        };
        // The height is queued before the menu item opens its input box.
        Modal.Press("确定", "90");
        rowMenu(dgv, 1, "修改行高");
        // The new height is also written into Number8 as 90;毫米.
        Assert.Equal("90|90;毫米", dgv.Rows[1].Height + "|" + dgv["Number8", 1].Value);
        rowMenu(dgv, 0, "删行");
        // Deleting row 0 moves the C20 row up.
        Assert.Equal("C20", dgv["Number10", 0].Value);

        // the summary table's row headers open the same menu
        Bar(1, "10000", "325", "4");
        Bar(2, "10000", "322", "5");
        // Lets the summary sheet catch up with the new rows.
        Application.DoEvents();
        DataGridView sheet = Summary();
        Modal.Press("确定", "60");
        rowMenu(sheet, 1, "修改行高");
        Assert.Equal("60|60;毫米", sheet.Rows[1].Height + "|" + sheet["Number8", 1].Value);
        rowMenu(sheet, 0, "删行");
        Assert.Equal("C20", sheet["Number10", 0].Value);
    }

    [Fact]
    public void The_cover_and_the_statistics_weigh_each_spec_of_the_component_and_of_the_project()
    {
        TreeNode xm = NewComponent();
        Bar(0, "10000", "325", "2");
        Bar(1, "10000", "325", "3");
        Click("button_Save");
        TabControl tabs = F<TabControl>("tabControl1");
        tabs.SelectedTab = F<TabPage>("封面");
        DataGridView cover = F<DataGridView>("dataGridView3");
        // The cover sums 2 + 3 = 5 C25 bars, and a 合计 row repeats the total.
        Assert.Equal("C25|5 合计|5", string.Join(" ", Enumerable.Range(0, 2).Select(r => cover["gg", r].Value + "|" + cover["ztgzxh", r].Value)));
        Assert.Equal(xm.Text + " 层1-构件1", F<TextBox>("textBox_xm").Text + " " + F<TextBox>("textBox_bw").Text);

        // 项目统计 on the project lists each floor; on a floor it lists each component, as in 层1-构件1.
        TreeMenu(xm, "项目统计");
        DataGridView stat = F<DataGridView>("dataGridView4");
        Assert.Same(F<TabPage>("统计表"), tabs.SelectedTab);
        Assert.Equal("名称|序号|规格|总根数|重量(kg)", string.Join("|", stat.Columns.Cast<DataGridViewColumn>().Select(c => c.HeaderText)));
        Assert.Equal("层1|C25|5", stat["mc", 0].Value + "|" + stat["gg", 0].Value + "|" + stat["ztgzxh", 0].Value);
        // With one component, the project's weight equals the cover's.
        Assert.Equal(cover["zl", 0].Value, stat["zl", 0].Value);
        TreeMenu(xm.Nodes[0], "项目统计");
        Assert.Equal("层1-构件1|C25", stat["mc", 0].Value + "|" + stat["gg", 0].Value);
    }

    [Fact]
    public void The_worksheet_is_saved_opened_and_saved_as_a_pbl_file()
    {
        NewComponent();
        Bar(0, "10000", "325", "2");
        Bar(1, "10000", "325", "3");
        Bar(2, "10000", "320", "3");
        Application.DoEvents();
        DataGridView sheet = Summary();
        Assert.Same(F<TabPage>("汇总表"), F<TabControl>("tabControl1").SelectedTab);
        string dir = Path.Combine(Application.StartupPath, "Worksheet");
        F<TextBox>("textBox_ldbh1").Text = "表一";
        // SS_Save names the file after textBox_ldbh1.
        Click("SS_Save");
        Assert.True(File.Exists(Path.Combine(dir, "表一.pbl")));
        Modal.FileDialog(Path.Combine(dir, "表二.pbl"));
        Click("SS_Saveas");
        // Cleared, so the open below must fill the sheet again.
        sheet.Rows.Clear();
        Modal.FileDialog(Path.Combine(dir, "表二.pbl"));
        Click("SS_Open");
        // Opening sets the box to the file's name.
        Assert.Equal("表二", F<TextBox>("textBox_ldbh1").Text);
        Assert.Equal("C25", sheet["Number10", 0].Value);
    }

    [Fact]
    public void Rows_written_to_the_pipe_arrive_in_the_table_and_are_saved()
    {
        TreeNode xm = NewComponent();
        // One row as CAD sends it; 1500 lands in Number11, 325 as C25 and 4 as the count.
        CAD.Acad.arrL = new ArrayList { new[] { "KL9", "10000", "1500", "325", "4", "", "" } };
        CAD.Acad.写入料表();
        // Polls for up to 5 s (50 × 100 ms), pumping messages, until the row lands; the grid then
        // counts that row plus the new-row line.
        for (int i = 0; i < 50 && dgv.RowCount < 2; i++) { Application.DoEvents(); System.Threading.Thread.Sleep(100); }
        Assert.Equal("KL9|C25|1500|4", Cells(0, "Number1", "Number10", "Number11", "Number13"));
        // The arriving row is saved to the component's file without a click.
        LiaoBiao saved = (LiaoBiao)new Methods().BinaryDeserialize(Path.Combine(lib, xm.Text, "层1", "构件1.lb"));
        Assert.Equal("KL9", saved.dataTable.Rows[0]["Number1"]);
    }

    [Fact]
    public void Auto_save_saves_an_edited_table_and_system_settings_set_its_interval()
    {
        TreeNode xm = NewComponent();
        Bar(0, "10000", "325", "2");
        // One auto-save tick saves the edited table and disables the save button.
        Modal.Raise(F<Timer>("timer2"), "OnTick", System.EventArgs.Empty);
        Assert.False(F<Button>("button_Save").Enabled);
        LiaoBiao saved = (LiaoBiao)new Methods().BinaryDeserialize(Path.Combine(lib, xm.Text, "层1", "构件1.lb"));
        Assert.Equal("C25", saved.dataTable.Rows[0]["Number10"]);

        Click("系统设置ToolStripMenuItem");
        Form setup = Application.OpenForms.OfType<SystemSetupForm>().Single();
        // The first text box sets the auto-save interval, stored as dszdbc.
        setup.Controls.OfType<TextBox>().First().Text = "10";
        setup.Controls.OfType<Button>().First(b => b.Text == "确定").PerformClick();
        Assert.Equal("10", F<GlobalSetup>("g_setup").dszdbc);
    }

    [Fact]
    public void Tables_left_for_conversion_join_the_library_and_the_tree()
    {
        string src = Path.Combine(Application.StartupPath, "料表转换文件", "外来.lb");
        System.Data.DataTable rows = new System.Data.DataTable();
        rows.Columns.Add("Number1");
        rows.Rows.Add("KL1");
        // The name gives project, floor and component, split at ->.
        new Methods().BinarySerialize(src, new LiaoBiao { name = "转换项目->层A->构件A", dataTable = rows });
        // Answers the conversion prompt.
        Modal.Press("转换");
        // The tree menu is opened on no node.
        TreeMenu(null, "料表转换");
        // The source file is moved, not copied.
        Assert.False(File.Exists(src));
        LiaoBiao moved = (LiaoBiao)new Methods().BinaryDeserialize(Path.Combine(lib, "转换项目", "层A", "构件A.lb"));
        Assert.Equal("KL1", moved.dataTable.Rows[0]["Number1"]);
        Assert.Contains("转换项目", tree.Nodes.Cast<TreeNode>().Select(n => n.Text));
    }

    [Fact]
    public void About_shows_the_edition()
    {
        Click("关于EJINToolStripMenuItem");
        Form about = Application.OpenForms.OfType<VersionInfForm>().Single();
        // The label starts with the same 土建明细 as the main window's title.
        Assert.StartsWith("土建明细", about.Controls.OfType<Label>().Single().Text);
        about.Dispose();
    }
}
