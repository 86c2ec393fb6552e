/*
 * Drives the floor-slab window through scripted CAD drawings and replies, then checks four things:
 * the rows it puts in its two grids, what it draws back into the drawing, what it saves, and what
 * it hands to the main window's detail table. The constructor builds the main window's detail grid
 * and points EssInfo.dqszPath at a fresh temporary folder. Settings writes the floor settings and
 * an empty project there before a test opens the window, and Dispose puts the path back. Open
 * wires the window's two events as the main window does, so sent and shaped hold the last table
 * and list it raised. Tests open the drawing and queue dialog replies before the click that would
 * show the dialog.
 */
using System.Collections;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DataTables;
using Floor;
using Publics;
using Xunit;

/// <summary>The floor-slab window, opened as the main window's 楼层板 opens it, on drawings given to the CAD stand-in.</summary>
[Collection("CAD")]
public class FloorTests : System.IDisposable
{
    /// <summary>
    /// Four vertical lines at x 0, 200, 3200 and 3400 and four horizontal ones at y 0, 200, 4200
    /// and 4400 frame a slab with 200 supports on every side. That leaves clear spans of 3000
    /// across and 4000 up, the b2 3000 and h2 4000 of the expected rows. The two texts give the
    /// slab's two bar specs.
    /// </summary>
    const string Slab = "AcDbLine|from=0,0|to=0,4400\nAcDbLine|from=200,0|to=200,4400\nAcDbLine|from=3200,0|to=3200,4400\nAcDbLine|from=3400,0|to=3400,4400\n"
        + "AcDbLine|from=0,0|to=3400,0\nAcDbLine|from=0,200|to=3400,200\nAcDbLine|from=0,4200|to=3400,4200\nAcDbLine|from=0,4400|to=3400,4400\n"
        + "AcDbText|at=1000,2000|height=200|text=C10(150)\nAcDbText|at=1000,1500|height=200|text=C8(200)";
    /// <summary>
    /// Hosts the detail grid as the main window would, and is disposed with the test.
    /// </summary>
    readonly Form main = new Form();
    readonly DataGridView detail = new DataGridView { Dock = DockStyle.Fill };
    readonly DetailTable table;
    /// <summary>
    /// A fresh folder per test instance, so one test's settings and project files never meet
    /// another's.
    /// </summary>
    readonly string dir = Path.Combine(Path.GetTempPath(), "rebar-floor", System.Guid.NewGuid().ToString("N"));
    /// <summary>
    /// The path as it was before the test; Dispose puts it back because EssInfo.dqszPath is static
    /// and seen by every test.
    /// </summary>
    readonly string dqsz = EssInfo.dqszPath;
    readonly string project;
    /// <summary>
    /// The last table raised through onSetDataTable; it stays null when 生成料表 sends nothing, as the
    /// trial-edition test checks.
    /// </summary>
    DataTable sent;
    ArrayList shaped;
    /// <summary>
    /// Null until Open runs, which is why Dispose checks it.
    /// </summary>
    FloorForm f;

    public FloorTests()
    {
        // Builds the detail table into the detail grid; Open's handler feeds every sent table
        // through its ToDetailTable.
        table = MainWindow.Show(main, detail, "6=0.222 8=0.395 10=0.617 12=0.888");
        Acad.NewBoFang();
        // The folder must exist before Settings writes into it.
        Directory.CreateDirectory(dir);
        // The separator is appended so that code joining dqszPath and a file name by plain
        // concatenation, as the settings test does with FloorSetup.set, lands inside the folder.
        EssInfo.dqszPath = dir + Path.DirectorySeparatorChar;
        project = Path.Combine(dir, "楼板.ztzbbw");
        // Default settings; a test that needs others calls Settings again before Open, overwriting
        // both files.
        Settings(new FloorSetup());
    }

    public void Dispose() { if (f != null) f.Dispose(); main.Dispose(); EssInfo.dqszPath = dqsz; }

    /// <summary>The floor settings and an empty named project, as a earlier session left them.</summary>
    void Settings(FloorSetup s)
    {
        // The settings name the project file, so the window works on that project and saves picks
        // into it.
        s.xm_bw = project;
        // Two empty tables, one per grid: the tests read index 0 back for grid 1's rows and index
        // 1 for grid 2's.
        new Methods().BinarySerialize(project, new ArrayList { new DataTable(), new DataTable() });
        new Methods().BinarySerialize(Path.Combine(dir, "Floor_data.ini"), s);
    }

    /// <summary>MainForm's 楼层板ToolStripMenuItem_Click.</summary>
    void Open()
    {
        f = new FloorForm(detail);
        // Keeps the table for Sent, then copies it into the detail grid as the main window's
        // handler does.
        f.onSetDataTable += dt => { sent = dt; table.ToDetailTable(detail, dt, null); };
        f.onSetArrayList += a => shaped = a;
        f.g_setup = new GlobalSetup();
        f.Show();
    }

    /// <summary>
    /// Finds the button at any depth; [0] throws when no control has that name, so a renamed button
    /// fails the test here.
    /// </summary>
    void Click(string button) { ((Button)f.Controls.Find(button, true)[0]).PerformClick(); }


    DataGridView Grid(int n) { return (DataGridView)f.Controls.Find("dataGridView" + n, true)[0]; }

    /// <summary>The grid's filled rows, cells joined by '|' (the 删除 column left out).</summary>
    string[] Rows(int n)
    {
        DataGridView g = Grid(n);
        // RowCount - 1 skips the empty new-row line at the bottom and ColumnCount - 1 drops the
        // last column; prefixing "" turns a null cell into an empty field. A grid with one filled
        // row therefore gives one string.
        return Enumerable.Range(0, g.RowCount - 1).Select(i => string.Join("|", Enumerable.Range(0, g.ColumnCount - 1).Select(j => "" + g[j, i].Value))).ToArray();
    }

    /// <summary>Rows handed to the detail table as "name|data|spec|count".</summary>
    string[] Sent() { return sent.Rows.Cast<DataRow>().Select(r => r[0] + "|" + r[1] + "|" + r[2] + "|" + r[4]).ToArray(); }

    [Fact]
    public void Square_slab_picked_from_CAD_goes_to_the_detail_table()
    {
        // The replies answer the window's prompts in order: select every entity, then pick a point
        // inside the slab, here its middle at 1700,2200.
        CadDrawing.Open(Slab, "select all", "point 1700,2200");
        Open();
        Click("tBoxButton_方形板");
        // b1 to b3 read 200, 3000, 200 and h1 to h3 200, 4000, 200 from the gaps between lines;
        // the texts C10(150) and C8(200) come back as C10@150 and C8@200.
        Assert.Equal(new[] { "1X|板底筋|1|200|3000|200|200|4000|200|C10@150|C8@200||" }, Rows(1));
        // The window writes the bar's length, count and spec into the drawing: 3250 long, 27 bars.
        Assert.Contains(CadDrawing.Entities(), e => e.Contains("text=3250—27C10@150"));
        // The pick saved the named project.
        Assert.Single(((DataTable)((ArrayList)new Methods().BinaryDeserialize(project))[0]).Rows);
        Click("tBoxButton_生成料表");
        // Anchorage W/2+25 on a 200 support: 125 each end.
        Assert.Equal(new[] { "1X|3250|C10|27", "|4250|C8|16" }, Sent());
        // The length lands in Number11 of the detail grid's first row.
        Assert.Equal("3250", "" + detail["Number11", 0].Value);
    }

    [Theory]
    [InlineData("5*d", "1X|3100|C10|27 |4100|C8|16")]
    [InlineData("150", "1X|3300|C10|27 |4300|C8|16")]
    public void Anchorage_set_as_a_factor_of_d_or_a_length_reaches_the_bar_lengths(string setting, string rows)
    {
        // 5*d: 5 × 10 at each end of the C10, 5 × 8 of the C8 (4080, taken up to 4100 by the 50 rounding);
        // 150: 150 at every end.
        Settings(new FloorSetup { srzzcd = setting });
        CadDrawing.Open(Slab, "select all", "point 1700,2200");
        Open();
        Click("tBoxButton_方形板");
        Click("tBoxButton_生成料表");
        // The sent rows are joined with spaces so they compare as one string; with 150 at every
        // end the lengths are 3000 + 300 and 4000 + 300.
        Assert.Equal(rows, string.Join(" ", Sent()));
    }

    /// <summary>
    /// Vertical lines at x 3000 and 3200 make a 200 support running 3000 up. The polyline runs at y
    /// 1000 from 2100 to 4100 with a 100 leg at each end, and the two 900 texts sit on either side
    /// of the support.
    /// </summary>
    const string Top = "AcDbLine|from=3000,0|to=3000,3000\nAcDbLine|from=3200,0|to=3200,3000\nAcDbPolyline|points=2100,1100 2100,1000 4100,1000 4100,1100\n"
        + "AcDbText|at=2500,1050|height=100|text=C10@150\nAcDbText|at=2500,900|height=100|text=900\nAcDbText|at=3600,900|height=100|text=900";

    [Theory]
    [InlineData(false, "select all")]
    [InlineData(true, "point 2100,1000|point 4100,1000|string C10@150")]
    public void Top_bars_read_or_measured_in_CAD_go_to_the_detail_table(bool measured, string bar)
    {
        // lqfjcd chooses how the top bar is taken: false reads the polyline and its texts from a
        // selection, true has its two ends picked and its spec typed.
        Settings(new FloorSetup { lqfjcd = measured });
        // Both cases then pick the span from 3100,0 to 3100,3000 and cancel; splitting at '|'
        // makes each step a separate reply.
        CadDrawing.Open(Top, (bar + "|point 3100,0|point 3100,3000|cancel").Split('|'));
        Open();
        Click("tBoxButton_板负筋");
        // 900 each side of a 200 support, to the support's edge; hooks from the 120 slab.
        Assert.Equal(new[] { "1-4|板负筋|1|3000|2000|C10@150|120|120|" }, Rows(2));
        Click("tBoxButton_生成料表");
        // The 2000 length is sent with 100 at each end; 21 bars cover the 3000 span at 150.
        Assert.Equal(new[] { "1-4|100;2000;100|C10|21" }, Sent());
    }

    [Fact]
    public void Distribution_and_temperature_bars_are_framed_in_CAD_and_listed()
    {
        // The first frame, for 分布筋, has x at 0, 1000, 4000, 5000 and y at 0, 1000, 3000, 4000,
        // giving 1000|3000|1000 and 1000|2000|1000, and cancel ends it. The second, for 温度筋, gives
        // only the 3000 and 4000 middles, and its sides come out as 120.
        CadDrawing.Open("", "point 0,0", "point 1000,0", "point 4000,0", "point 5000,0", "point 0,0", "point 0,1000", "point 0,3000", "point 0,4000", "cancel",
            "point 0,0", "point 3000,0", "point 0,0", "point 0,4000", "cancel");
        Open();
        Click("tBoxButton_分布筋");
        Click("tBoxButton_温度筋");
        Assert.Equal(new[] { "1A|板分布筋|1|1000|3000|1000|1000|2000|1000|C6@200|||", "1FI|板温度筋|1|120|3000|120|120|4000|120|C8@200|||" }, Rows(1));
        Grid(1)["h1", 0].Value = "F"; // a side marked off
        Click("tBoxButton_生成料表");
        // The send still yields four rows after h1 of the first row is changed to F.
        Assert.Equal(4, sent.Rows.Count);
    }

    [Fact]
    public void Custom_number_set_in_the_settings_names_the_bars_of_a_picked_slab()
    {
        // The x text becomes B1 and the y text is removed, so the only spec the pick finds is a
        // custom number.
        CadDrawing.Open(Slab.Replace("text=C10(150)", "text=B1").Replace("\nAcDbText|at=1000,1500|height=200|text=C8(200)", ""), "select all", "point 1700,2200");
        Open();
        Modal.Reply(box =>
        {
            PropertyGrid grid = (PropertyGrid)box.Controls.Find("propertyGrid1", true)[0];
            ((FloorSetup)grid.SelectedObject).zdybh = new[] { "B1 C10@150,C8@200" };
            // zdybh maps B1 to the pair C10@150,C8@200, which the pick below writes into both spec
            // columns.
            grid.Refresh();
            Modal.Press("OK"); // no settings saved before
            box.Close();
        });
        // The reply was queued above, so the settings box this click opens is handled before the
        // click returns.
        Click("tButton_setup");
        Click("tBoxButton_方形板");
        // The same row as the square-slab test, with B1 resolved through the setting.
        Assert.Equal(new[] { "1X|板底筋|1|200|3000|200|200|4000|200|C10@150|C8@200||" }, Rows(1));
    }

    [Fact]
    public void Picked_lines_are_numbered_from_left_to_right()
    {
        // The line at x 1000 comes first in the drawing but is numbered second. entity 3 picks the
        // spec text, string 1 gives the first number and select 1,2 the two lines. 50 comes off
        // each end: 3000 gives 2900 and 3500 gives 3400.
        CadDrawing.Open("AcDbLine|from=1000,0|to=1000,3500\nAcDbLine|from=200,0|to=200,3000\nAcDbText|at=0,0|text=C10(150)", "entity 3", "string 1", "select 1,2");
        Open();
        Click("tButton_拾取多线段数据");
        Assert.Equal(new[] { "1号|面筋|1|200|2900|1C10@150|150|150|", "2号|面筋|1|200|3400|1C10@150|150|150|" }, Rows(2));
    }

    [Fact]
    public void L_slab_counts_the_bars_of_each_bay()
    {
        // An extra support from 1500 to 1700 splits the 200–3200 span into bays of 1300 and 1500.
        CadDrawing.Open(Slab.Replace("from=3200,0|to=3200,4400", "from=1500,0|to=1500,4400\nAcDbLine|from=1700,0|to=1700,4400\nAcDbLine|from=3200,0|to=3200,4400"), "select all", "point 1700,2200");
        Open();
        Click("tBoxButton_L型板");
        // Six x lines: the y bars are counted in the two bays, 1300 and 1500 wide.
        Assert.Equal("1X|板底筋|1|200|3000|200|200|4000|200|C10@150|15C8@200||", Rows(1).Single());
    }

    [Fact]
    public void Long_bars_are_drawn_in_CAD_with_their_hooks()
    {
        // entity 9 is the C10(150) text, the ninth entity after the eight lines; the points follow
        // in the order the window asks for them.
        CadDrawing.Open(Slab, "entity 9", "point 0,1000", "point 3400,1000", "point 1000,200", "point 1000,4200");
        Open();
        // Answers the message box the click below shows.
        Modal.Press("OK");
        Click("tBoxButton_通长筋");
        // 15d hooks of a 10 bar, 50 off each support face.
        Assert.Contains(CadDrawing.Entities(), e => e.Contains("points=50,850 50,1000 3350,1000 3350,850"));
    }

    [Fact]
    public void Odd_shaped_slab_lines_and_arcs_are_picked_into_numbered_rows()
    {
        CadDrawing.Open("AcDbLine|from=0,0|to=0,3000\nAcDbLine|from=200,0|to=200,3020\nAcDbLine|from=400,0|to=400,3500\nAcDbArc|center=0,0|radius=2000|start=0|end=1.5708\nAcDbText|at=0,0|text=C10(150)",
            "entity 5", "point 0,0", "point 0,1500", "point 100,0", "point 2000,0", "entity 5", "string 1", "select 1,2,3", "entity 5", "string 5", "select 4");
        Open();
        // 异形板布筋: bars at 150 across a 1500 support, drawn from 100 to 2000.
        Click("tButton_异形板布筋");
        // 1500 / 150 = 10 spaces, so 11 bars on the 横向钢筋 layer.
        Assert.Equal(11, CadDrawing.Entities().Count(e => e.Contains("layer=横向钢筋") && e.Contains("from=100,") && e.Contains("to=2000,")));
        Click("tButton_拾取多线段数据");
        Click("tButton_拾取弧线数据");
        // 3000 and 3020 lie within 50 of each other: one row of two bars; 50 off each end.
        Assert.Equal(new[] { "1-2号|面筋|1|200|2900|2C10@150|150|150|", "3号|面筋|1|200|3400|1C10@150|150|150|", "5号|面筋|1|200|3040|1C10@150|150|150|圆弧" }, Rows(2));
        Click("tBoxButton_生成料表");
        // Grouped rows send their bar count: 2 for 1-2号.
        Assert.Equal(new[] { "1-2号|150;2900;150|C10|2", "3号|150;3400;150|C10|1", "5号|150;3040;150|C10|1" }, Sent());
    }

    [Fact]
    public void Project_new_edit_undo_redo_save_and_open()
    {
        Open();
        System.Threading.Thread.Sleep(500); // the window's first undo state is taken on a thread
        DataGridView g = Grid(2);
        // A row is added by code, then the mouse-down and end-edit events of a user's edit are
        // raised around the typed value, so the window's edit handlers see it.
        g.Rows.Add();
        Modal.Raise(g, "OnCellMouseDown", new DataGridViewCellMouseEventArgs(0, 0, 5, 5, new MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)));
        g[0, 0].Value = "A1";
        Modal.Raise(g, "OnCellEndEdit", new DataGridViewCellEventArgs(0, 0));
        // Nine cells with the last column left out; only the name is filled.
        Assert.Equal("A1||||||||", Rows(2).Single());
        Click("tButton_undo");
        // Undo takes the grid back to before the edit, with no filled row.
        Assert.Empty(Rows(2));
        Click("tButton_rework");
        Assert.Equal("A1||||||||", Rows(2).Single());
        // Ticks the last column; the check after reopening below shows the tick was saved.
        g[g.ColumnCount - 1, 0].Value = true;
        Click("tButton_save");
        // The save writes grid 2's rows into index 1 of the project file.
        Assert.Single(((DataTable)((ArrayList)new Methods().BinaryDeserialize(project))[1]).Rows);
        // 新建 clears the tables and names the project through the save-as dialog.
        Modal.Reply(box =>
        {
            // The dialog answer is set inside the reply, so it is ready when the box's OK opens
            // the save-as dialog.
            Modal.FileDialog(Path.Combine(dir, "新.ztzbbw"));
            box.Controls.OfType<Button>().First(b => b.Text == "OK").PerformClick();
        });
        Click("tButton_new");
        Assert.Empty(Rows(2));
        // The window's title shows the current project's path.
        Assert.Equal(Path.Combine(dir, "新.ztzbbw"), f.Text);
        // Reopens the first project through the open dialog.
        Modal.FileDialog(project);
        Click("tButton_open");
        Assert.Equal("A1||||||||", Rows(2).Single());
        // the row ticked for 删除 stays ticked
        Assert.Equal("True", "" + Grid(2)[Grid(2).ColumnCount - 1, 0].Value);
        Assert.Equal(project, f.Text);
    }

    static void Fill(Form box, string boxes)
    {
        // Each space-separated name=value pair sets the Text of the control with that name at any
        // depth; a value must not hold a space or a second '='.
        foreach (string kv in boxes.Split(' ')) box.Controls.Find(kv.Split('=')[0], true)[0].Text = kv.Split('=')[1];
    }

    [Fact]
    public void Typed_slab_and_top_bars_are_recorded_with_the_next_number()
    {
        Open();
        Modal.Reply(box =>
        {
            // The same spans and specs as the square slab, with a count of 2.
            Fill(box, "BJ_gjsl=2 BJ_b1=200 BJ_b2=3000 BJ_b3=200 BJ_h1=200 BJ_h2=4000 BJ_h3=200 BJ_xpj=C10@150 BJ_ypj=C8@200");
            ((Button)box.Controls.Find("BJ_记录数据", true)[0]).PerformClick();
            TabControl tabs = (TabControl)box.Controls.Find("tabControl2", true)[0];
            tabs.SelectedTab = (TabPage)box.Controls.Find("板负筋", true)[0];
            // Values that match the top-bar row expected in grid 2 below; the 板负筋 page is shown
            // first.
            Fill(box, "FJ_gjsl=1 FJ_bh1=120 FJ_bh2=120 FJ_jk=3000 FJ_cd=2000 FJ_pj=C10@150");
            ((Button)box.Controls.Find("FJ_记录数据", true)[0]).PerformClick();
            // The next numbers are proposed.
            Assert.Equal("2-4", box.Controls.Find("FJ_bh", true)[0].Text);
            // Closing the box lets the click below return.
            box.Close();
        });
        Click("tBoxButton_输入数据");
        Assert.Equal(new[] { "1-1|板底筋|2|200|3000|200|200|4000|200|C10@150|C8@200||" }, Rows(1));
        Assert.Equal(new[] { "1-4|板负筋|1|3000|2000|C10@150|120|120|" }, Rows(2));
        Click("tBoxButton_生成料表");
        // The count of 2 is sent as a multiplier, 27*2 and 16*2, and the bar lengths are
        // unchanged.
        Assert.Equal(new[] { "1-1|3250|C10|27*2", "|4250|C8|16*2", "1-4|100;2000;100|C10|21" }, Sent());
    }

    /// <summary>Types slab rows into the bar grid, as the user fills it by hand.</summary>
    void Type(int rows)
    {
        DataGridView g = Grid(1);
        for (int i = 0; i < rows; i++)
        {
            g.Rows.Add();
            // Thirteen cells, columns 0 to 12, named B0, B1 and so on, each the square-slab row.
            string[] cells = ("B" + i + "|板底筋|1|200|3000|200|200|4000|200|C10@150|C8@200||").Split('|');
            for (int j = 0; j < cells.Length; j++) g[j, i].Value = cells[j];
            // Column 13 is the last one, left unmarked as text.
            g[13, i].Value = "False";
        }
    }

    [Fact]
    public void Rows_marked_for_deletion_stay_out_of_the_detail_table()
    {
        Open();
        Type(2);
        // 是 marks B0, so only B1's two lines are sent.
        Grid(1)[13, 0].Value = "是";
        Click("tBoxButton_生成料表");
        Assert.Equal(new[] { "B1|3250|C10|27", "|4250|C8|16" }, Sent());
    }

    [Fact]
    public void Trial_edition_sends_no_more_than_fifteen_grid_rows()
    {
        Open();
        // Sixteen rows, one more than the trial limit.
        Type(16);
        // No dongle: the trial edition stops here.
        Modal.Press("OK");
        Click("tBoxButton_生成料表");
        // onSetDataTable was never raised, so sent is still null.
        Assert.Null(sent);
    }

    [Fact]
    public void Settings_and_help_open_and_the_slope_ratio_is_picked_from_CAD()
    {
        Open();
        Modal.Reply(box =>
        {
            PropertyGrid grid = (PropertyGrid)box.Controls.Find("propertyGrid1", true)[0];
            // The default anchorage setting, the W/2+25 the first test relies on.
            Assert.Equal("W/2+25", ((FloorSetup)grid.SelectedObject).srzzcd);
            Modal.Press("OK"); // no settings saved before
            box.Close();
        });
        Click("tButton_setup");
        // OK saved FloorSetup.set in the folder the constructor set up.
        Assert.True(File.Exists(EssInfo.dqszPath + "FloorSetup.set"));
        Click("tBoxButton_help");
        // Single fails if the help window did not open or opened twice; it is closed so it does
        // not outlive the test.
        Assert.Single(Application.OpenForms.OfType<Wb_bangzhu.Form_help>()).Close();
        // The anchorage, start and support-length settings are edited in a text box.
        Modal.Press("确定", "30,29,35,42");
        // The editor returns the text typed into its box, not the value passed in.
        Assert.Equal("30,29,35,42", new 工程数据管理.PropertyEditor().EditValue(null, null, "29,28,34,41"));
        // Levels 4.500 and 1.500 read 4000 apart: a slope of 3000 over 4000.
        CadDrawing.Open("AcDbText|at=0,0|text=4.500\nAcDbText|at=4000,0|text=1.500", "point 0,0", "entity 1", "point 4000,0", "entity 2");
        // The ratio is the sloped length over the run: √(3000² + 4000²) = 5000, and 5000 / 4000 =
        // 1.25.
        Assert.Equal(1.25f, new Wb_工程名.PickupText().EditValue(null, null, 1f));
    }

    [Fact]
    public void Grid_menu_copies_pastes_and_clears_a_column()
    {
        Open();
        Type(2);
        DataGridView g = Grid(1);
        // The menu is a private field, read by reflection.
        ContextMenuStrip menu = (ContextMenuStrip)typeof(FloorForm).GetField("contextMenuStrip1", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).GetValue(f);
        // Selects the cell, raises a right mouse-down on it as the grid would, then clicks the
        // named item through ToolStrip's protected OnItemClicked.
        System.Action<int, string> item = (col, text) =>
        {
            g.CurrentCell = g[col, 0];
            Modal.Raise(g, "OnCellMouseDown", new DataGridViewCellMouseEventArgs(col, 0, 5, 5, new MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)));
            typeof(ToolStrip).GetMethod("OnItemClicked", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)
                .Invoke(menu, new object[] { new ToolStripItemClickedEventArgs(menu.Items.Cast<ToolStripItem>().First(x => x.Text == text)) });
            menu.Close();
        };
        item(4, "复制列");
        item(7, "粘贴列");
        // Column 4's 3000 is pasted over column 7's 4000.
        Assert.Equal("B0|板底筋|1|200|3000|200|200|3000|200|C10@150|C8@200||", Rows(1)[0]);
        item(0, "删除列");
        // 删除列 empties the name column in both rows.
        Assert.Equal(new[] { "", "" }, Rows(1).Select(r => r.Split('|')[0]));
        // the 删除 column's menu marks the row as its items say
        item(g.ColumnCount - 1, "全部为True");
        // The menu writes bool values, not the "False" text that Type put there.
        Assert.Equal(true, g[g.ColumnCount - 1, 0].Value);
        item(g.ColumnCount - 1, "全部为False");
        Assert.Equal(false, g[g.ColumnCount - 1, 0].Value);
    }
}
