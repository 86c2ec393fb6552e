/*
 * Starts each tool and output from the main window's menu items, tool buttons and buttons. It then
 * checks the scripted CAD drawing, the detail grid, the printed or exported text, or the files
 * under the startup folder. CadDrawing.Open takes the drawing's entities followed by the answers
 * to the tool's picks, which are used in order, and ToolTests.Field and ToolTests.Texts read the
 * drawing back. Two builds a two-bar component that several tests start from, and InTemp runs a
 * job with the settings folder moved to a fresh temporary folder.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Publics;
using Xunit;

/// <summary>
/// The tools and outputs, each started from the main window's own menu item, tool button or button.
/// 删除0根数行, 计算构件重量, 清除构件重量 and 生成料牌 name their grid column by a hidden string, so they stop there.
/// </summary>
public class ToolMenuTests : MainWindowTests
{
    public ToolMenuTests(MainWindowFixture fixture) : base(fixture) { }

    /// <summary>
    /// The last open window of the type is the one the menu click just opened, even if earlier
    /// windows of that type are still open.
    /// </summary>
    static T Open<T>() where T : Form { return Application.OpenForms.OfType<T>().Last(); }

    static Control C(Form f, string name) { return f.Controls.Find(name, true)[0]; }

    /// <summary>
    /// Looks first at controls named button, then at those from Modal.Flat whose text is button,
    /// and clicks the first one that is a Button. A named control of any other kind is passed over.
    /// </summary>
    static void Press(Form f, string button) { f.Controls.Find(button, true).Concat(Modal.Flat(f).Where(c => c.Text == button)).OfType<Button>().First().PerformClick(); }

    /// <summary>A component with two bars, KL1 (2*3 of C25) and KL2 (4 of C25).</summary>
    TreeNode Two()
    {
        TreeNode xm = NewComponent();
        Bar(0, "10000", "325", "2*3");
        Bar(1, "10000", "325", "4");
        return xm;
    }

    /// <summary>Runs a job with the user settings folder in a new temporary folder.</summary>
    static void InTemp(Action job)
    {
        string dqsz = EssInfo.dqszPath;
        EssInfo.dqszPath = Path.Combine(Path.GetTempPath(), "rebar-menu", Guid.NewGuid().ToString("N")) + Path.DirectorySeparatorChar;
        Directory.CreateDirectory(EssInfo.dqszPath);
        // The path is put back in finally, so a failing assertion inside the job does not leave
        // later tests writing to the temporary folder.
        try { job(); } finally { EssInfo.dqszPath = dqsz; }
    }

    [Fact]
    public void Number_beam_and_layer_windows_work_the_drawing()
    {
        // The picks use the answers in order: one point and then cancel for the ascending numbers,
        // texts 1 and 2 for the beams, and entity 3 (the line on 柱) for the layer.
        CadDrawing.Open("AcDbText|layer=梁|at=0,0|height=250|text=KL1 300x600\nAcDbText|layer=梁|at=4000,0|height=250|text=KL1 300x600\nAcDbLine|layer=柱|from=0,0|to=0,3000\n",
            "point 100,200", "cancel", "select 1,2", "select 3");
        Click("递增编号ToolStripMenuItem1");
        Form f = Open<Tool.AscendNumber>();
        C(f, "textBox_qz").Text = "Z-";
        C(f, "textBox_qsbh").Text = "5";
        Press(f, "开始编号");
        Assert.Equal(new[] { "100,200 Z-5" }, ToolTests.Texts("0"));
        f.Dispose();
        Click("梁编号ToolStripMenuItem");
        f = Open<Tool.GirderNumber>();
        Press(f, "开始编号");
        // Both KL1 beams share 1# and the count (2P). The right-hand beam comes first, and each
        // count sits 352 to the right of its number.
        Assert.Equal(new[] { "4000,250 1#", "4352,250 (2P)", "0,250 1#", "352,250 (2P)" }, ToolTests.Texts("主编号"));
        f.Dispose();
        Click("图层管理ToolStripMenuItem1");
        f = Open<Tool.LayerControl>();
        Press(f, "拾取图层");
        Press(f, "关闭图层");
        Assert.Equal(new[] { "柱" }, ToCAD.Drawing.Write().Split('\n').Where(l => l.EndsWith("on=0")).Select(l => ToolTests.Field(l, "name")));
        f.Dispose();
    }

    [Fact]
    public void Symbols_are_replaced_and_spacings_merged()
    {
        // Text 1 is picked for the symbol swap and texts 2 and 3 for the merge. The @250 text
        // joins C10@100(4) on its left and is left empty.
        CadDrawing.Open("AcDbText|at=0,0|height=100|text=%%13212@150\nAcDbText|at=500,2000|height=100|text=C10@100(4)\nAcDbText|at=1000,2000|height=100|text=@250\n",
            "select 1", "select 2,3");
        Click("替换钢筋符号ToolStripMenuItem1");
        Form f = Open<Tool.ReplaceSymbol>();
        C(f, "textBox_fh2").Text = "%%131";
        C(f, "textBox_fh3").Text = "%%132";
        Press(f, "替换");
        f.Dispose();
        Click("配筋标注合并ToolStripMenuItem");
        f = Open<Tool.PeiCyvatixHeiBingForm>();
        Press(f, "开始合并");
        f.Dispose();
        Assert.Equal(new[] { @"\U+0394H12@150", "C10@100(4)@250", "" }, CadDrawing.Entities().Select(l => ToolTests.Field(l, "text")));
    }

    [Fact]
    public void Overlaps_are_deleted_columns_numbered_and_labels_split_by_direction()
    {
        // The third text lies 2 across and 1 up from the second, and it is removed with a message
        // box. That leaves two texts for the numbering and the layering.
        CadDrawing.Open("AcDbText|layer=标注|at=1000,0|height=100|text=底板1\nAcDbText|layer=标注|at=3000,0|height=100|text=底板2\nAcDbText|layer=标注|at=3002,1|height=100|text=底板2\n",
            "select all", "select all", "string 底板+5+300", "entity 1", "select all");
        bool told = false;
        Modal.Reply(box => { told = true; box.Close(); });
        Click("删除重叠文字ToolStripMenuItem1");
        Assert.True(told);
        Click("柱编号ToolStripMenuItem1");
        Click("梁标注分层ToolStripMenuItem");
        Assert.Equal(new[] { "1000,0 底板1", "3000,0 底板2" }, ToolTests.Texts("横向文字"));
        // Numbering starts at 5, the figure in the answered string 底板+5+300, and begins with the
        // right-hand text.
        Assert.Equal(new[] { "3000,130 5#", "1000,130 6#" }, ToolTests.Texts("主编号"));
    }

    [Fact]
    public void Column_bar_counts_are_checked_and_support_markers_drawn()
    {
        // Four bar dots (circles) picked with the 4C20 label match it: no second question.
        CadDrawing.Open("AcDbText|at=0,0|height=100|text=4C20\nAcDbText|at=0,500|height=100|text=C20\n" + string.Concat(new[] { "0,300", "300,300", "0,600", "300,600" }.Select(c => "AcDbCircle|center=" + c + "|radius=20\n")),
            "select 1", "integer", "select 1,3,4,5,6", "cancel", "integer 50", "point 0,0", "point 3000,0", "entity 2");
        Click("柱筋根数核对ToolStripMenuItem");
        // The first check picks only the label, with no dots, which produces the single recorded
        // question about 4 against 0.
        Assert.Equal(new[] { "选定筋号个数(4)与所选定点个数(0)不一致，是否继续？" }, ToCAD.Drawing.Prompts);
        Click("梁支座布筋ToolStripMenuItem1");
        // Each support gets a vertical marker 60 inside the span, running from -500 to 500.
        Assert.Equal(new[] { "60,-500 60,0 60,500", "2940,-500 2940,0 2940,500" },
            CadDrawing.Entities().Where(l => l.StartsWith("AcDbPolyline")).Select(l => ToolTests.Field(l, "points")));
        // Picked from right to left, the markers stay within the span.
        CadDrawing.Open("AcDbText|at=0,0|height=100|text=C20", "integer 50", "point 3000,0", "point 0,0", "entity 1");
        Click("梁支座布筋ToolStripMenuItem1");
        Assert.Equal(new[] { "2940,-500 2940,0 2940,500", "60,-500 60,0 60,500" },
            CadDrawing.Entities().Where(l => l.StartsWith("AcDbPolyline")).Select(l => ToolTests.Field(l, "points")));
    }

    [Fact]
    public void Picked_tables_and_lengths_go_to_excel()
    {
        CadDrawing.Open("AcDbLine|from=0,0|to=0,1000\nAcDbLine|from=1000,0|to=1000,1000\nAcDbLine|from=2000,0|to=2000,1000\n" +
            "AcDbLine|from=0,0|to=2000,0\nAcDbLine|from=0,500|to=2000,500\nAcDbLine|from=0,1000|to=2000,1000\n" +
            "AcDbText|at=100,600|height=100|text=KZ1\nAcDbText|at=1100,600|height=100|text=C20\nAcDbText|at=100,100|height=100|text=KZ2\n",
            "select all", "integer 2", "point 0,0", "point 3000,4000");
        string dir = Application.StartupPath + "/CAD数据";
        Click("拾取表数据ToolStripMenuItem");
        // The six lines form a 2 by 2 table. With the answer 2, the first sheet row holds KZ1 and
        // C20, the texts of the table's top row.
        Assert.Equal("KZ1|C20", OutputTests.Row(OutputTests.Sheet(dir, "表格数据-*.xls"), 0));
        Click("拾取数据ToolStripMenuItem1");
        main.WindowState = FormWindowState.Normal;
        // The picked points 0,0 and 3000,4000 are 5000 apart, a 3-4-5 distance.
        Assert.Equal(5000, OutputTests.Sheet(dir, "拾取数据-*.xls").GetRow(0).GetCell(0).NumericCellValue);
    }

    [Fact]
    public void Civil_calculation_barcode_tags_and_help_open_their_windows()
    {
        Click("土木计算页面");
        Click("土木计算ToolStripMenuItem");
        Form f = Application.OpenForms.OfType<LANMEREX.CivilEngineeringCalculation>().Single();
        DataGridView g = f.Controls.OfType<DataGridView>().Single();
        int i = g.Rows.Add();
        g["当前值", i].Value = "12.5";
        g["限值", i].Value = "10";
        // Modal.Raise runs the protected edit-end handler for column 4, just as the table window
        // test does.
        Modal.Raise(g, "OnCellEndEdit", new DataGridViewCellEventArgs(4, i));
        Assert.Equal("超上限", g["状态", i].Value);
        f.Dispose();
        InTemp(() =>
        {
            string logo = EssInfo.dqszPath + "logo.png";
            new System.Drawing.Bitmap(160, 50).Save(logo);
            // The barcode window opens with a saved setting that points at a real image file in
            // the temporary folder.
            new Methods().BinarySerialize(EssInfo.dqszPath + "Tool.set", new Tool.ToolSetup { logo_yctm = logo });
            Click("条码标识牌ToolStripMenuItem");
            f = Open<Tool.BarcodeCardForm>();
            C(f, "textBox_bt").Text = "标识牌";
            C(f, "textBox_qzbh").Text = "1-2";
            Assert.Contains("标识牌", OutputTests.Printed(() => Press(f, "打印预览")));
        });
        Click("使用帮助ToolStripMenuItem");
        f = Open<Wb_bangzhu.Form_help>();
        // No help document is present, so the help window's first control shows the not-found
        // message.
        Assert.StartsWith("帮助文档不存在", f.Controls[0].Text);
        f.Dispose();
    }

    [Fact]
    public void A_long_bar_is_split_and_row_heights_are_set_within_their_limits()
    {
        NewComponent();
        // The row-height setting belongs to the main window's table settings, so its value is kept
        // here and put back at the end.
        DataTables.TableSetup setup = F<DataTables.TableSetup>("t_setup");
        int hg = setup.Lb_hg;
        Bar(0, "10000", "325", "2");
        // Number3 holds the 20000 length. The two 6000 pieces are written with an ASCII semicolon
        // in Number6 and a full-width one in Number11.
        foreach (string kv in "Number3=20000 Number6=6000;6000 Number11=6000；6000".Split(' ')) dgv[kv.Split('=')[0], 0].Value = kv.Split('=')[1];
        dgv.CurrentCell = dgv["Number1", 0];
        Modal.Press("Yes");
        Click("通长筋接头分解ToolStripMenuItem");
        // After the split, the long row's count becomes 0 and two new rows carry 6000 each.
        Assert.Equal("0|6000|6000", Cells(0, "Number13") + "|" + Cells(1, "Number11") + "|" + Cells(2, "Number11"));
        Modal.Press("确定", "60");
        Click("调整料表行高ToolStripMenuItem");
        Assert.Equal(44, dgv.Rows[2].Height);
        setup.Lb_hg = hg;
    }

    [Fact]
    public void Table_settings_simple_computation_and_common_texts_change_the_grid()
    {
        Two();
        DataTables.TableSetup setup = F<DataTables.TableSetup>("t_setup");
        InTemp(() =>
        {
            Modal.Reply(w =>
            {
                w.Controls.OfType<DataGridView>().First().Rows.Cast<DataGridViewRow>().First(r => "" + r.Cells[0].Value == "Xsxh").Cells[1].Value = "True";
                Press(w, "确定");
            });
            Click("料表设置");
            Assert.True(dgv.Columns["Number9"].Visible);
            Assert.True(((DataTables.TableSetup)new Methods().BinaryDeserialize(EssInfo.dqszPath + "t.dat")).Xsxh);
            // Xsxh is switched back on the main window's settings object, which the menu changed.
            setup.Xsxh = false;
            dgv.ClearSelection();
            dgv["Number13", 0].Selected = dgv["Number13", 1].Selected = true;
            Click("简单计算");
            Form f = Open<DataTables.SimpleCompute>();
            Press(f, "计算");
            // The counts 6 (from 2*3) and 4 of the two bars sum to 10.
            Assert.Equal("= 10", f.Controls.OfType<Label>().Single().Text);
            dgv.CurrentCell = dgv["Number12", 1];
            Press(f, "填入");
            Assert.Equal("10|10", Cells(1, "Number12", "Number13"));
            f.Dispose();
            Click("常用文字");
            f = Open<DataTables.CommonText>();
            f.Controls.OfType<TextBox>().Single().Text = "弯钩";
            Press(f, "添加");
            f.Controls.OfType<ListBox>().Single().SelectedIndex = 0;
            dgv.CurrentCell = dgv["Number15", 0];
            Press(f, "插入");
            // The cell was empty, so the inserted text is its whole value.
            Assert.Equal("弯钩", dgv["Number15", 0].Value);
            f.Dispose();
        });
    }

    [Fact]
    public void The_summary_goes_to_its_tab()
    {
        Two();
        Bar(2, "10000", "325", "2");
        // Clearing the third bar's name puts it under KL1, the member above it.
        Type(2, "Number1", "");
        DataGridView sum = Summary();
        Assert.Equal("tabPage_CL", F<TabControl>("tabControl1").SelectedTab.Name);
        Assert.Equal("2 KL1|12", sum.RowCount + " " + sum["Number1", 0].Value + "|" + sum["Number13", 0].Value);
    }

    [Fact]
    public void The_table_prints_exports_and_its_index_prints()
    {
        TreeNode xm = Two();
        F<TabControl>("tabControl1").SelectedTab = F<TabPage>("明细表");
        Assert.Contains("KL2", OutputTests.Printed(() => Click("打印ToolStripMenuItem")));
        Click("导出PDF");
        Assert.Contains("KL2", OutputTests.PdfText(Application.StartupPath + "/PDF/" + xm.Text + "详细计算表层1构件构件1.pdf"));
        Click("导出Excel");
        main.WindowState = FormWindowState.Normal;
        Assert.StartsWith("KL2|", OutputTests.Row(OutputTests.Sheet(Path.Combine(Application.StartupPath, "gjxl", xm.Text), "层1*.xls"), 4));
        F<TabControl>("tabControl2").SelectedTab = F<TabPage>("构件索引");
        Assert.Contains("KL2第2行", OutputTests.Printed(() => Click("打印索引")));
    }

    [Fact]
    public void The_diagram_window_saves_a_sketch_into_the_row()
    {
        NewComponent();
        Bar(0, "10000", "325", "2");
        Click("钢筋图形");
        Diagram.DrawDiagram d = Open<Diagram.DrawDiagram>();
        // The strings set the sketch. With A = 300 and B = 2000 from the third string, A+B gives
        // the 2300 length, and the last string, 1002, lands in Number3.
        d.SetShapes(new[] { "30,6,30,36,150,36", "22,16+90,24", "300;2000", "A+B", "45", "0", "1002" });
        ((ToolStrip)d.Controls.Find("toolStrip1", true)[0]).Items["t_Confirm"].PerformClick();
        Assert.Equal("1002|2300|2", Cells(0, "Number3", "Number11", "Number13"));
        d.Dispose();
    }
}
