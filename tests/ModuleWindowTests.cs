/*
 * Drives each module window of the shared main window as a user would. Each test first makes a new
 * project, floor and component through the tree menu, then clicks a menu or tool-bar item. It
 * fills the module's own grid or text boxes, or picks from a drawing opened beforehand with
 * CadDrawing.Open, presses the module's send button and reads the main window's detail grid back
 * as name|data|spec|count strings. Modal.Reply and Modal.Press only watch for windows that open
 * after they are called, so each one is armed before the click that opens its box. The base
 * class's Dispose then saves the table and removes the projects the test added.
 */
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Publics;
using Xunit;

/// <summary>Each module window opened from the main window's menu or tool bar, its rows arriving in the detail grid.</summary>
public class ModuleWindowTests : MainWindowTests
{
    /// <summary>
    /// xUnit hands in the collection's single MainWindowFixture, so every test here works on the
    /// same main window, tree and detail grid.
    /// </summary>
    public ModuleWindowTests(MainWindowFixture fixture) : base(fixture) { }

    /// <summary>Clicks the main window's item and returns the window it opened.</summary>
    T Open<T>(string item) where T : Form
    {
        // A fresh project is made before every click, so the module's rows land in a newly opened
        // component from its first row, as the Rows()[0] assertions expect.
        NewComponent();
        Click(item);
        // This runs only after the click has returned, so the module window must be shown without
        // blocking. When several forms of the type are open, the newest one is taken.
        return Application.OpenForms.OfType<T>().Last();
    }

    /// <summary>
    /// The search includes child controls, so controls inside panels and tab pages are found. A
    /// name with no match throws at [0] and fails the test there. The cast through object lets T be
    /// any type.
    /// </summary>
    static T C<T>(Form f, string name) { return (T)(object)f.Controls.Find(name, true)[0]; }

    /// <summary>A tool strip item, menu item or control of a window, by its field (VB: its property).</summary>
    static T M<T>(Form f, string name)
    {
        // Both public and non-public instance members are searched, since generated forms keep
        // their controls in private fields.
        const BindingFlags any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance;
        PropertyInfo p = f.GetType().GetProperty(name, any);
        // A property of that name is preferred; otherwise the field is read. A name that is
        // neither makes GetField return null and GetValue throw.
        return (T)(p != null ? p.GetValue(f) : f.GetType().GetField(name, any).GetValue(f));
    }

    static void Fill(Form f, string boxes)
    {
        // Takes space-separated name=value pairs: "textBox_mc=CT1 textBox_sl=1" sets the two boxes
        // to CT1 and 1. Values cannot hold spaces, and any text after a second '=' is dropped.
        foreach (string kv in boxes.Split(' ')) C<Control>(f, kv.Split('=')[0]).Text = kv.Split('=')[1];
    }

    /// <summary>The detail grid's filled rows: name|data|spec|count.</summary>
    string[] Rows() { return Enumerable.Range(0, dgv.RowCount - 1).Select(r => Cells(r, "Number1", "Number6", "Number10", "Number13")).ToArray(); }

    [Fact]
    public void Tie_beam_table_sends_a_ticked_beam()
    {
        Form f = Open<Wall.TieBeamForm>("连梁ToolStripMenuItem");
        DataGridView g = C<DataGridView>(f, "dataGridView1");
        // The window's grid is emptied so the one row added next is the only row sent.
        g.Rows.Clear();
        // Cells are filled by position. The trailing true ticks the row, and only ticked rows are
        // expected in the detail grid.
        g.Rows.Add("", "LL2", "", "转换梁", "1", "600+3000+600", "300×700", "", "6C25 4/2", "6C25(x4)", "", "", "", "", "", "", true);
        // The send button is looked up by item name on the form's single top-level ToolStrip.
        // Single throws if the form has none or more than one.
        f.Controls.OfType<ToolStrip>().Single().Items["tButton_生成料表"].PerformClick();
        f.Dispose();
        Assert.Equal("LL2|375;4100;375|C25|4", Rows()[0]);
    }

    [Fact]
    public void Column_table_sends_a_ticked_column_with_its_hoops()
    {
        Form f = Open<Pillar.PillarForm>("数据表ToolStripMenuItem1");
        DataGridView g = C<DataGridView>(f, "dataGridView1");
        int r = g.Rows.Add();
        // Each pair names a column and its value, e.g. 类型=KZ1 goes into the 类型 cell of the new
        // row.
        foreach (string c in ("类型=KZ1 构件分类=框架柱 名称=1层 数量=1 标高差=3000 收头=500 模式=600×600 角筋=4C25 bxmq=2C20 hxmq=2C20 保护层=35,35,35,35 "
            + "箍筋=C10@100/200 jtlx=4C25+8C20 中间层上伸缩距=600 底部节点设置=500 顶部节点设置=1200").Split(' ')) g[c.Split('=')[0], r].Value = c.Split('=')[1];
        // The tick is the grid's last column, whatever its name.
        g[g.ColumnCount - 1, r].Value = true;
        C<Button>(f, "tBoxButton_生成料表").PerformClick();
        f.Dispose();
        // The detail row's name joins 名称 and 类型 from the column row: "1层" + "KZ1" gives "1层KZ1".
        Assert.Equal("1层KZ1|C25|1100", Cells(0, "Number1", "Number10", "Number11"));
        // the hoop: 2 × (560 + 560) and its two 135° hooks, 23.8d, to 10 mm
        Assert.Equal("560;560|C10|2480", Cells(12, "Number6", "Number10", "Number11"));
    }

    [Fact]
    public void Column_and_tie_beam_picked_with_CAD_bar_symbols_send_their_stirrups()
    {
        // The shipped 0.dat holds CAD's symbols of the four bar grades, %%130 to %%133, which the picks read as grade letters.
        CadDrawing.Open("AcDbText|at=0,0|height=250|text=KZ101\nAcDbText|at=0,-400|height=250|text=600-650\nAcDbText|at=0,-800|height=250|text=4%%13225\n"
            + "AcDbText|at=0,-1200|height=250|text=%%13210@100/200\nAcDbText|at=0,-1600|height=250|text=3%%13220\nAcDbText|at=0,-2000|height=250|text=2%%13220",
            "select 2", "point 0,0", "point 300,0", "select 1,2,3,4,5,6");
        Form f = Open<Pillar.PillarForm>("数据表ToolStripMenuItem1");
        // A unique temporary file, so the new column table starts with nothing saved from earlier
        // runs.
        string columns = Path.Combine(Path.GetTempPath(), System.Guid.NewGuid() + ".PILLM");
        // The naming box opens when tButton_new is pressed. Inside the answer, FileDialog arms its
        // own watcher before OK is pressed, so it catches the file dialog that OK opens.
        Modal.Reply(box => { Modal.FileDialog(columns); box.Controls.OfType<Button>().First(b => b.Text == "OK").PerformClick(); });
        C<Button>(f, "tButton_new").PerformClick(); // a new column table, named
        // The pick window's buttons are found by control name and pressed in this order: 大样比例,
        // then 拾取数据, then 加入柱表. Closing the window afterwards returns control to the column
        // window.
        Modal.Reply(box => { foreach (string b in new[] { "大样比例", "拾取数据", "加入柱表" }) C<Button>(box, b).PerformClick(); box.Close(); });
        C<Button>(f, "tBoxButton_拾取数据").PerformClick();
        DataGridView g = C<DataGridView>(f, "dataGridView1");
        // Only the columns the pick does not fill are typed in. The stirrup spec comes from the
        // drawing, as the next assertion checks.
        foreach (string c in "构件分类=框架柱 名称=1层 标高差=3000 收头=500 保护层=35,35,35,35 jtlx=4C25+10C20 中间层上伸缩距=600 底部节点设置=500 顶部节点设置=1200".Split(' ')) g[c.Split('=')[0], 0].Value = c.Split('=')[1];
        Assert.Equal("C10@100/200", g["箍筋", 0].Value);
        g[g.ColumnCount - 1, 0].Value = true;
        C<Button>(f, "tBoxButton_生成料表").PerformClick();
        f.Dispose();
        File.Delete(columns); // the next column window starts empty
        // Contains is used because the column's stirrup row is checked by its values, not by its
        // position in the detail grid.
        Assert.Contains("|610;560|C10|24", Rows());
        CadDrawing.Open("AcDbText|at=0,0|height=100|text=LL1\nAcDbText|at=0,-200|height=100|text=200-500\nAcDbText|at=0,-400|height=100|text=%%13010@100/200(2)\n"
            + "AcDbText|at=0,-600|height=100|text=2%%13220\nAcDbText|at=0,-800|height=100|text=2%%13220\nAcDbText|at=0,-1000|height=100|text=2跨",
            "select all", "point 0,0", "point 300,0", "point 1800,0", "point 2100,0", "cancel");
        // A second module window is opened, which adds a further project through NewComponent
        // before the tie beam is picked.
        f = Open<Wall.TieBeamForm>("连梁ToolStripMenuItem");
        g = C<DataGridView>(f, "dataGridView1");
        g.Rows.Clear();
        // Armed before tButton_拾取数据, whose click opens the pick window.
        Modal.Reply(box => { C<Button>(box, "拾取数据").PerformClick(); C<Button>(box, "加入连梁表").PerformClick(); box.Close(); });
        f.Controls.OfType<ToolStrip>().Single().Items["tButton_拾取数据"].PerformClick();
        // Column 7 of the tie beam grid holds the picked stirrup spec.
        Assert.Equal("E10@100/200(2)", g[7, 0].Value); // the first grade's symbol reads as E (Acad.thgjfh)
        f.Controls.OfType<ToolStrip>().Single().Items["tButton_生成料表"].PerformClick();
        f.Dispose();
        Assert.Contains("|150;450|E10|30", Rows());
    }

    [Fact]
    public void Wall_table_sends_a_ticked_wall()
    {
        Form f = Open<Wall.WallForm>("墙ToolStripMenuItem");
        DataGridView g = C<DataGridView>(f, "dataGridView1");
        g.Rows.Clear();
        int r = g.Rows.Add();
        // Every cell starts as an empty string rather than null, so the columns left out of the
        // list below hold "".
        foreach (DataGridViewCell cell in g.Rows[r].Cells) cell.Value = "";
        foreach (string c in "bianhao=1 spjxs=16 gjsl=1 cg=2900 bh=100 wlc=200+3000+200 wgd=200 nxb=C12@200 nspjsj=C10@200 lcbhc=50 ldbhc=25 lgsj=C6@600*600".Split(' ')) g[c.Split('=')[0], r].Value = c.Split('=')[1];
        g[g.ColumnCount - 1, r].Value = true;
        f.Controls.OfType<ToolStrip>().Single().Items["tButton_生成料表"].PerformClick();
        f.Dispose();
        // One ticked wall gives three detail rows in this order, and only the first carries the
        // wall's number.
        Assert.Equal(new[] { "1|150;3375|C10|15", "骨架|2900;|C12|30", "|160|C6|41" }, Rows());
    }

    [Fact]
    public void Slab_settings_and_staged_long_bars_open_and_close_on_a_fresh_settings_folder_without_a_box()
    {
        // A first use: the settings folder as shipped beside the program, copied.
        string shipped = EssInfo.dqszPath, fresh = Path.Combine(Path.GetTempPath(), "rebar-tests", System.Guid.NewGuid().ToString("N")) + Path.DirectorySeparatorChar;
        Directory.CreateDirectory(fresh);
        // Only the top-level files are copied; subfolders of the shipped settings folder are not.
        foreach (string file in Directory.GetFiles(shipped)) File.Copy(file, fresh + Path.GetFileName(file));
        // Every modal window is closed as it opens: the settings dialog, and any message box.
        List<Form> closed = new List<Form>();
        // Polls every 200 ms on the UI thread, so it can reach windows opened by the clicks below.
        Timer modal = new Timer { Interval = 200 };
        // Each modal form is recorded once and closed through BeginInvoke, so the close runs after
        // this tick has returned. The list both prevents a second close and records which types
        // opened.
        modal.Tick += (s, e) => { foreach (Form b in Application.OpenForms.Cast<Form>().Where(b => b.Modal && !closed.Contains(b)).ToArray()) { closed.Add(b); b.BeginInvoke((System.Action)b.Close); } };
        try
        {
            // Set inside try so the finally restores the shipped path and stops the timer even
            // when a step throws.
            EssInfo.dqszPath = fresh;
            modal.Start();
            Form f = Open<Floor.FloorForm>("楼层板ToolStripMenuItem");
            C<Button>(f, "tButton_setup").PerformClick();
            f.Dispose();
            // 分段通长筋 as the main window opens it behind its dongle check.
            f = new Floor.HuaFenDuanXian(dgv) { g_setup = F<GlobalSetup>("g_setup") };
            f.Show();
            f.Close();
        }
        finally { modal.Dispose(); EssInfo.dqszPath = shipped; }
        // Exactly one modal window, the settings dialog, is expected. A message box on either
        // window would add a name and fail this assertion.
        Assert.Equal(new[] { "FloorSetupForm" }, closed.Select(b => b.GetType().Name));
    }

    [Fact]
    public void Stairs_send_their_bars()
    {
        Form f = Open<Parts.StairsForm>("楼梯页面");
        // The first tab's spans are filled: the assertion below shows C10@200 and C12@150 arriving
        // as the first two bars.
        Fill(f, "textBox_fbj=A8@250 textBox_at1=C10@200 textBox_at2=C12@150");
        C<Button>(f, "生成料表").PerformClick();
        Assert.Equal(new[] { "铁艺护栏|2770|C10|6", "|180;2770;180|C12|8", "|1050|A8|22" }, Rows());
        // The second row's total length is its three pieces summed: 180 + 2770 + 180 = 3130.
        Assert.Equal("3130", Cells(1, "Number11"));
        // Switching to the BT page makes the second send use the BT fields. Its rows follow the
        // first three, from row 3.
        C<TabControl>(f, "tabControl1").SelectedTab = C<TabPage>(f, "BT");
        Fill(f, "textBox_fbj=A8@250 textBox_bt1=C10@200 textBox_bt2=C12@150");
        C<Button>(f, "生成料表").PerformClick();
        f.Dispose();
        // BT's bent tread bar (1160 + 2620), its upper bar with 15d legs, and the rail post's legs
        Assert.Equal(new[] { "2007|3780|13.99", "3027|3340|23.73", "10000|1050|12.44", "3022|1630|19.32" }, Enumerable.Range(3, 4).Select(r => Cells(r, "Number3", "Number11", "Number14")));
    }

    [Fact]
    public void Pile_cap_sends_its_bars()
    {
        Form f = Open<Parts.CushionCapForm>("承台ToolStripMenuItem");
        Fill(f, "textBox_mc=CT1 textBox_bhc=50 textBox_sl=1 jx_xcc=2500 jx_ycc=2000 jx_xpj=C12@150 jx_ypj=C14@200");
        C<Button>(f, "生成料表").PerformClick();
        // The first cap's three rows are expected in the detail grid in this order.
        Assert.Equal(new[] { "CT1|2250|C12|11", "|2400|C12|2", "|1900|C14|13" }, Rows());
        // The second cap, with a count of 2, is sent below the first cap's rows.
        Fill(f, "textBox_mc=CT2 textBox_bhc=50 textBox_sl=2 jx_xcc=2000 jx_ycc=2000 jx_xpj=C12@150 jx_ypj=C14@200 jx_wg=10");
        C<Button>(f, "生成料表").PerformClick();
        // The single-pile tab makes the third send use the dz_ fields.
        C<TabControl>(f, "tabControl1").SelectedTab = C<TabPage>(f, "单桩承台");
        Fill(f, "textBox_mc=CT3 textBox_sl=1 dz_xcc=1000 dz_ycc=1000 dz_gcc=1200 dz_ztcc=100 dz_xpj=C12@150 dz_ypj=C12@150 dz_spj=C10@150");
        C<Button>(f, "生成料表").PerformClick();
        f.Dispose();
        // hooked bars 120 + 1900 + 120, two caps; the single pile's closed bars 2 × (1050 + 900) ...
        Assert.Equal(new[] { "10202|2140|26|49.41", "10202|2180|20|52.76", "4201|3900|7|24.24", "4201|3860|7|23.99", "4201|3520|6|13.03" },
            Enumerable.Range(3, 5).Select(r => Cells(r, "Number3", "Number11", "Number13", "Number14")));
    }

    [Fact]
    public void Foundation_ditch_sends_its_bars()
    {
        Form f = Open<Parts.FoundationDitchForm>("基坑ToolStripMenuItem");
        foreach (string type in new[] { "A型", "F型" })
        {
            // Both types are given the same dimensions and bar specs, so the rows differ only by
            // the type's own shape.
            Fill(f, "comboBox_xs=" + type + " textBox_mc=JK" + type + " textBox_sl=2 t_ks=1300 t_bh=300 comboBox_pd=60 textBox_bhc=50 " +
                "t_b1=750 t_b2=200 t_b3=1000 t_b4=200 t_b5=750 t_h1=750 t_h2=200 t_h3=1200 t_h4=200 t_h5=750 " +
                "textBox_pj1=C12@200 textBox_pj2=C12@200 textBox_pj3=C12@200 textBox_pj4=C12@200 textBox_pj5=C10@200 textBox_pj6=C10@200");
            C<Button>(f, "生成料表").PerformClick();
        }
        f.Dispose();
        // Six columns per row: name, shape code, data, length, count and weight.
        string[] rows = Enumerable.Range(0, dgv.RowCount - 1).Select(r => Cells(r, "Number1", "Number3", "Number6", "Number11", "Number13", "Number14")).ToArray();
        // two of each: the legs, slopes (or walls) and bottom summed; the ring round the walls 2 × (1480 + 1280)
        Assert.Equal("JKA型|5012|200;1660;1350;1660;200;1450|5070|16|72.03", rows[0]);
        // The F type's rows start at index 18, after the 18 rows of the A type's send.
        Assert.Equal(new[] { "JKF型|5015|200;1460;1300;1460;200|4620|16|65.64", "|5015|200;1460;1500;1460;200|4820|14|59.92", "|4201|1480;1280|5520|12|58.82" }, rows.Skip(18).Take(3));
        // A blank inner column (shape code, data, length or count) would put two separators side
        // by side, so no row may contain "||". A blank name only leaves a leading '|'.
        Assert.All(rows, r => Assert.DoesNotContain("||", r));
    }

    [Fact]
    public void Floor_slab_sends_a_slab_picked_in_CAD()
    {
        // Four vertical and four horizontal lines frame the slab, and two texts give the bar
        // specs. The pick point lies inside the frame.
        CadDrawing.Open("AcDbLine|from=0,0|to=0,4400\nAcDbLine|from=200,0|to=200,4400\nAcDbLine|from=3200,0|to=3200,4400\nAcDbLine|from=3400,0|to=3400,4400\n"
            + "AcDbLine|from=0,0|to=3400,0\nAcDbLine|from=0,200|to=3400,200\nAcDbLine|from=0,4200|to=3400,4200\nAcDbLine|from=0,4400|to=3400,4400\n"
            + "AcDbText|at=1000,2000|height=200|text=C10(150)\nAcDbText|at=1000,1500|height=200|text=C8(200)", "select all", "point 1700,2200");
        Form f = Open<Floor.FloorForm>("楼层板ToolStripMenuItem");
        // The naming box opens from tButton_new. The nested file-dialog watcher is armed before
        // its OK is pressed and answers with a unique .ztzbbw file.
        Modal.Reply(box => { Modal.FileDialog(System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.Guid.NewGuid() + ".ztzbbw")); box.Controls.OfType<Button>().First(b => b.Text == "OK").PerformClick(); });
        C<Button>(f, "tButton_new").PerformClick(); // a new slab project, named
        C<Button>(f, "tBoxButton_方形板").PerformClick();
        C<Button>(f, "tBoxButton_生成料表").PerformClick();
        f.Dispose();
        // One row for each picked bar text: C10 gives 27 bars of 3250 and C8 gives 16 bars of
        // 4250.
        Assert.Equal(new[] { "1X|3250|C10|27", "|4250|C8|16" }, Rows());
    }

    /// <summary>A two-span beam KL1(2) picked in CAD in a new beam window and sent to the table.</summary>
    Form BeamSent()
    {
        // Two long lines form the beam. Three closed 500-wide boxes at x = 0, 6500 and 13000 form
        // its supports, between which lie the two spans that KL1(2) names.
        CadDrawing.Open("AcDbLine|from=0,0|to=13500,0\nAcDbLine|from=0,-300|to=13500,-300\n" +
            string.Join("", new[] { 0, 6500, 13000 }.Select(x => "AcDbPolyline|points=" + x + ",200 " + (x + 500) + ",200 " + (x + 500) + ",-500 " + x + ",-500|closed=1\n")) +
            "AcDbText|at=-2000,2000|height=250|text=KL1(2) 300x600\nAcDbText|at=-2000,1700|height=250|text=C8@100/200(2)\nAcDbText|at=-2000,1400|height=250|text=2C25;4C25\nAcDbText|at=6500,100|height=250|text=4C25", "select all");
        Form f = Open<Jaltenix.Lang_Form>("梁页面");
        // Picked, then sent. The window stays open so callers can reopen the beam from its row and
        // send it again.
        M<ToolStripItem>(f, "拾取ToolStripButton").PerformClick();
        M<ToolStripItem>(f, "料表ToolStripButton").PerformClick();
        return f;
    }

    [Fact]
    public void Beam_picked_in_CAD_sends_its_bars_reopens_from_its_row_and_keeps_its_picture()
    {
        Form f = BeamSent();
        f.Dispose();
        // The two-span beam fills six detail rows.
        Assert.Equal(6, Rows().Length);
        Assert.Equal(new[] { "KL1(2)|600+13300+600|C25|2", "|250;550|C8|40" }, new[] { Rows()[0], Rows()[5] });
        // Its name reopens the beam (TuFile) in a new beam window; sent again, it replaces its rows.
        Modal.Raise(dgv, "OnCellDoubleClick", new DataGridViewCellEventArgs(0, 0));
        f = Application.OpenForms.OfType<Jaltenix.Lang_Form>().Single();
        // The reopened beam again reads as two spans.
        Assert.Equal(2, Jaltenix.梁分析.LCount);
        // Armed before the send, whose box asks about the rows already in the table; "Yes"
        // replaces them, so the count stays at six.
        Modal.Press("Yes");
        M<ToolStripItem>(f, "料表ToolStripButton").PerformClick();
        Assert.Equal(6, Rows().Length);
        // With a dividing line the beam's picture is kept under 图纸输出 and the rows carry no beam.
        M<ToolStripItem>(f, "分界线ToolStripButton").PerformClick();
        Chameleon.Film cad = M<Chameleon.Film>(f, "CAD");
        // Each triple is x, y and a button (1 for left, 2 for right): two left clicks place the
        // dividing line and a right click ends it.
        foreach (var p in new[] { new[] { 7000, 3000, 1 }, new[] { 7000, 6000, 1 }, new[] { 7000, 6000, 2 } })
        {
            // Drawing coordinates are turned into the control's pixel coordinates before the mouse
            // events are raised.
            System.Drawing.Point pt = cad.GetFromPoint(p[0], p[1]);
            Modal.Raise(cad, "OnMouseMove", new MouseEventArgs(MouseButtons.None, 0, pt.X, pt.Y, 0));
            Modal.Raise(cad, "OnMouseDown", new MouseEventArgs(p[2] == 1 ? MouseButtons.Left : MouseButtons.Right, 1, pt.X, pt.Y, 0));
        }
        // The main window's label holds names joined by '》'. Its first two parts, concatenated,
        // give the picture folder's name.
        string[] parts = F<Label>("label1").Text.Split('》');
        string pictures = System.IO.Path.Combine(Application.StartupPath, "图纸输出", parts[0] + parts[1]);
        // Any earlier folder is removed, so the File.Exists check below can only pass if this send
        // wrote the picture.
        if (System.IO.Directory.Exists(pictures)) System.IO.Directory.Delete(pictures, true);
        M<ToolStripItem>(f, "料表ToolStripButton").PerformClick();
        f.Dispose();
        Assert.True(System.IO.File.Exists(System.IO.Path.Combine(pictures, "KL1.jpg")));
        Assert.Null(dgv["Number8", 6].Tag);
    }

    [Fact]
    public void Beam_sent_after_a_header_click_is_added_and_a_one_row_beam_replaced_alone()
    {
        Form f = BeamSent();
        // Reopened from its row, then a click on a column header: sent again, it is added below.
        Modal.Raise(dgv, "OnCellDoubleClick", new DataGridViewCellEventArgs(0, 0));
        // As Windows' grid raises CellMouseDown for a column header (Mono's raises none there).
        object down = typeof(DataGridView).GetField("CellMouseDownEvent", BindingFlags.Static | BindingFlags.NonPublic).GetValue(null);
        ((System.ComponentModel.EventHandlerList)typeof(System.ComponentModel.Component).GetProperty("Events", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(dgv))[down]
            .DynamicInvoke(dgv, new DataGridViewCellMouseEventArgs(0, -1, 5, 5, new MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)));
        // After the header click the send adds a second copy below instead of replacing, giving 6
        // + 6 = 12 rows.
        M<ToolStripItem>(f, "料表ToolStripButton").PerformClick();
        Assert.Equal(12, Rows().Length);
        // The first beam cut to its named row, then replaced: the beam below keeps its rows.
        for (int r = 5; r >= 1; r--) dgv.Rows.RemoveAt(r);
        Modal.Raise(dgv, "OnCellDoubleClick", new DataGridViewCellEventArgs(0, 0));
        // Answers the replace question raised by the next send.
        Modal.Press("Yes");
        M<ToolStripItem>(f, "料表ToolStripButton").PerformClick();
        f.Dispose();
        // The single named row becomes six rows again: 6 + 6 = 12, so the beam below has kept its
        // rows.
        Assert.Equal(12, Rows().Length);
    }

    [Fact]
    public void Column_plan_opens()
    {
        // The test passes if the window opens and is disposed without throwing.
        Form f = Open<Jaltenix.Qiang>("平面图ToolStripMenuItem");
        f.Dispose();
    }

    [Fact]
    public void Raft_opens_and_sends_its_list()
    {
        // A 6000 x 3000 raft picked in CAD, its bottom and top bars worked out, the rows under the four headings.
        CadDrawing.Open("AcDbPolyline|points=0,0 6000,0 6000,3000 0,3000|closed=1", "select all");
        Form f = Open<Jaltenix.FabanForm>("筏板ToolStripMenuItem");
        // Pick the outline, then generate its edges; the spec grid is filled only after these two
        // steps.
        M<ToolStripItem>(f, "拾取ToolStripMenuItem").PerformClick();
        M<ToolStripItem>(f, "生成边线ToolStripMenuItem").PerformClick();
        DataGridView specs = M<DataGridView>(f, "DataGridView1");
        string[] spec = { "C14@200", "C12@250", "C16@150", "C12@300" };
        // Rows 3 to 6 of the second column take the four specs in order. The assertion shows C14
        // and C16 on the 5900 bars and the two C12 specs on the 2900 bars.
        for (int i = 0; i < 4; i++) specs[1, 3 + i].Value = spec[i];
        M<ToolStripItem>(f, "计算ToolStripMenuItem").PerformClick();
        M<ToolStripItem>(f, "输出ToolStripMenuItem").PerformClick();
        f.Dispose();
        // Heading rows carry only a name. The expected counts equal the crossing side over the
        // spacing: 3000 / 200 = 15, 6000 / 250 = 24, 3000 / 150 = 20 and 6000 / 300 = 20.
        Assert.Equal(new[] { "下皮筋根数|||", "I1|5900|C14|15", "下皮筋根数距离|||", "J1|2900|C12|24", "上皮筋根数|||", "筏板锚固筋1|5900|C16|20", "上皮筋根数距离|||", "筏板锚固筋1|2900|C12|20" }, Rows());
    }

    [Fact]
    public void Raft_pits_send_their_bars_with_count_and_weight()
    {
        // two 1000 x 1000 pits, 2870 deep, in a 20000 x 10000 raft; the slopes and floor each way
        CadDrawing.Open("AcDbPolyline|points=0,0 20000,0 20000,10000 0,10000|closed=1", "select all");
        Jaltenix.FabanForm f = Open<Jaltenix.FabanForm>("筏板ToolStripMenuItem");
        M<ToolStripItem>(f, "拾取ToolStripMenuItem").PerformClick();
        M<ToolStripItem>(f, "生成边线ToolStripMenuItem").PerformClick();
        // Each pit is a rectangle given as x, y, width and height: 1000 by 1000, away from the
        // raft's edges.
        f.AddPit(new System.Drawing.RectangleF(4000, 4000, 1000, 1000));
        f.AddPit(new System.Drawing.RectangleF(14000, 4000, 1000, 1000));
        DataGridView specs = M<DataGridView>(f, "DataGridView1");
        string[] spec = { "C14@200", "C12@250", "C16@150", "C12@300" };
        for (int i = 0; i < 4; i++) specs[1, 3 + i].Value = spec[i];
        M<ToolStripItem>(f, "计算ToolStripMenuItem").PerformClick();
        // The computed data is copied out before the window is disposed. Only its ArrayList items
        // are kept.
        System.Collections.ArrayList pits = new System.Collections.ArrayList(Jaltenix.JiChu.GetData().OfType<System.Collections.ArrayList>().ToArray());
        f.Dispose();
        Form window = new Form();
        DataGridView detail = new DataGridView();
        // A separate table built by MainWindow.Show, with weights of 0.888 kg/m for size 12 and
        // 1.21 kg/m for size 14, turns the pit data into detail rows.
        MainWindow.Show(window, detail, "12=0.888 14=1.21").ArrayListToDetailTable(detail, pits, null);
        string[] rows = Enumerable.Range(0, detail.RowCount - 1).Select(r => string.Join("|", new[] { "Number1", "Number6", "Number10", "Number11", "Number13", "Number14" }.Select(c => "" + detail[c, r].Value))).ToArray();
        window.Dispose();
        // each pit's X and Y bars under its name, one bar a row; the floor's equal bars merged into one row, C14 and C12 at 1.21 and 0.888 kg/m
        Assert.Equal(new[] { "ZK1_X", "ZK1_Y", "ZK2_X", "ZK2_Y" }, rows.Select(r => r.Split('|')[0]).Where(n => n != ""));
        // Weight is length in metres × count × kg/m: 6.670 × 1 × 1.21 = 8.07.
        Assert.Equal("ZK1_X|85;6499;85|C14|6670|1|8.07", rows[0]);
        // Among the first 74 rows, only the merged floor rows have a count other than 1: 8.950 × 5
        // × 1.21 = 54.15 and 8.950 × 4 × 0.888 = 31.79.
        Assert.Equal(new[] { "|4023;900;4023|C14|8950|5|54.15", "|4023;900;4023|C12|8950|4|31.79" }, rows.Take(74).Where(r => r.Split('|')[4] != "1"));
    }

    [Fact]
    public void Full_edition_modules_are_refused_in_the_trial()
    {
        foreach (string item in new[] { "斜屋面梁ToolStripMenuItem", "斜屋面梁", "分段通长筋ToolStripMenuItem", "分段通长筋ToolStripMenuItem1", "人防页面" })
            Assert.False(F<ToolStripItem>(item).Enabled);
        // The handlers are called directly with null arguments. The check is that no new form
        // opens.
        int open = Application.OpenForms.Count;
        foreach (string h in new[] { "斜屋面梁ToolStripMenuItem_Click", "分段通长筋ToolStripMenuItem_Click", "人防页面_Click" })
            typeof(UI.MainForm).GetMethod(h, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(main, new object[] { null, null });
        Assert.Equal(open, Application.OpenForms.Count);
    }
}
