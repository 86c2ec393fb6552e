/*
 * Drives the stairs, pile-cap, foundation-ditch and folded-beam windows through their named
 * controls: it fills text boxes, clicks buttons and checks the DataTable each window passes to its
 * onSetDataTable handler. The constructor and Dispose run around every test, so each test gets a
 * fresh main form, grid and DetailTable, and Acad.NewBoFang is called before it starts. Handlers
 * either store the table in sent, or go through ToDetail so it also reaches the detail grid, which
 * Cell then reads. Some tests first load drawing text and a list of pick strings with
 * CadDrawing.Open. The "CAD" collection keeps these tests from running in parallel with others in
 * that collection.
 */
using System.Data;
using System.Linq;
using System.Windows.Forms;
using DataTables;
using Publics;
using Xunit;

/// <summary>The stairs, pile-cap, foundation-ditch and folded-beam windows, opened as the main window opens them.</summary>
[Collection("CAD")]
public class PartsTests : System.IDisposable
{
    /// <summary>
    /// Owns dgv as a child control, so disposing it in Dispose releases the grid too. The part
    /// windows opened by each test are disposed by that test.
    /// </summary>
    readonly Form main = new Form();
    readonly DataGridView dgv = new DataGridView { Dock = DockStyle.Fill };
    readonly DetailTable table = new DetailTable();
    /// <summary>
    /// Holds the last table any window sent. A test clears it before an action that should send
    /// nothing, so that Assert.Null can prove nothing arrived.
    /// </summary>
    DataTable sent;

    public PartsTests()
    {
        TableSetup setup = new TableSetup();
        // SetValue runs first, and the entries set below then override or add single diameters on
        // top of whatever it filled in.
        setup.SetValue(setup);
        setup.Has_gjzl["12"] = "0.888";
        setup.Has_gjzl["14"] = "1.21";
        // Each "key=value" string is split at '='. For example, "8=0.395" sets Has_gjzl["8"] to
        // "0.395".
        foreach (string d in new[] { "6=0.222", "8=0.395", "20=2.47" }) setup.Has_gjzl[d.Split('=')[0]] = d.Split('=')[1];
        setup.Has_gkcd["8"] = "23.8";
        // The setup is attached before NewTable and CurrentDataGridView are called on the grid.
        table.t_setup = setup;
        main.Controls.Add(dgv);
        table.NewTable(dgv, 16);
        table.CurrentDataGridView(dgv, 16);
        main.Show();
        Acad.NewBoFang();
    }

    /// <summary>
    /// Only the main form is disposed here, and part windows are left to the tests.
    /// </summary>
    public void Dispose() { main.Dispose(); }

    /// <summary>The main window's DataTableToDetailTable1: the rows go to the detail table.</summary>
    void ToDetail(DataTable dt) { sent = dt; table.ToDetailTable(dgv, dt, null); }

    /// <summary>
    /// Searches all nested children and takes the first match. A missing name throws on the [0]
    /// index, and a control of the wrong type fails the cast.
    /// </summary>
    static T Get<T>(Form f, string name) where T : Control { return (T)f.Controls.Find(name, true)[0]; }

    static void Fill(Form f, string boxes)
    {
        // Splits the boxes string on spaces and then each pair at '=', keeping only the text
        // between the first and second '='. A value therefore cannot contain a space. An empty
        // value can be written as "name=", but the tests set empty boxes directly instead.
        foreach (string kv in boxes.Split(' ')) Get<Control>(f, kv.Split('=')[0]).Text = kv.Split('=')[1];
    }

    /// <summary>Rows as "data|spec|code|count|remark".</summary>
    string[] Rows() { return sent.Rows.Cast<DataRow>().Select(r => string.Join("|", r.ItemArray.Skip(1).Take(5))).ToArray(); }

    /// <summary>
    /// Concatenating with "" turns a null cell value into an empty string, so comparisons never
    /// meet null.
    /// </summary>
    string Cell(string column, int row) { return "" + dgv[column, row].Value; }

    /// <summary>
    /// Each case gives the tab, the text for that tab's third box, and the codes expected in column
    /// 3 of the sent rows, in order. An AT case with an empty third box gives three codes, while
    /// one with C10@200 gives four.
    /// </summary>
    [Theory]
    [InlineData("AT", "", "1005 3019 10000")]
    [InlineData("AT", "C10@200", "1005 3018 3020 10000")]
    [InlineData("BT", "", "2007 3027 10000 3022")]
    [InlineData("CT", "", "2008 4014 10000 2009")]
    [InlineData("DT", "C10@200", "3017 4009 3021 10000 3022 2009")]
    [InlineData("PT", "C10@200", "1005 3019 1005 10000")]
    public void Stairs_each_type_lists_its_own_bars(string type, string lower, string codes)
    {
        Parts.StairsForm f = new Parts.StairsForm();
        f.onSetDataTable += dt => sent = dt;
        f.Show();
        // Tab pages are named after the type, and their boxes are named "textBox_" plus the
        // lowercased type plus an index; for example, DT uses textBox_dt1 to textBox_dt3.
        Get<TabControl>(f, "tabControl1").SelectedTab = Get<TabPage>(f, type);
        string t = type.ToLower();
        Fill(f, "textBox_fbj=A8@250 textBox_" + t + "1=C10@200 textBox_" + t + "2=C12@150");
        Get<TextBox>(f, "textBox_" + t + "3").Text = lower;
        Get<Button>(f, "生成料表").PerformClick();
        Assert.Equal(codes, string.Join(" ", sent.Rows.Cast<DataRow>().Select(r => r[3])));
        f.Dispose();
    }

    [Fact]
    public void Stairs_slope_lengths_take_the_tread_width()
    {
        Parts.StairsForm f = new Parts.StairsForm();
        f.onSetDataTable += dt => sent = dt;
        f.Show();
        // No tab is selected here, so only the at boxes are filled. The expected codes 1005, 3019
        // and 10000 are the same as the AT case with an empty third box.
        Fill(f, "textBox_fbj=A8@250 textBox_at1=C10@200 textBox_at2=C12@150");
        Get<Button>(f, "生成料表").PerformClick();
        // 6 steps of 390 by 160: (150 + 150 + 2340 - 75) × 421.5 / 390.
        Assert.Equal(new[] { "2770|C10|1005|6|横档-200", "180;2770;180|C12|3019|8|上踏档-150", "1050|A8|10000|22|立柱-250" }, Rows());
        Assert.Equal("铁艺护栏", sent.Rows[0][0]);
        // CT with a lower bar: the posts are counted over the whole run, the upper flight with the upper landing, and the lower flight
        Get<TabControl>(f, "tabControl1").SelectedTab = Get<TabPage>(f, "CT");
        // On the CT tab, filling the third box and the three ct_ boxes gives a fourth row, which
        // holds the posts.
        Fill(f, "textBox_ct1=C10@200 textBox_ct2=C12@150 textBox_ct3=C10@200 ct_sfjcd=400 ct_xfjcd=1200 ct_spbjc=1100");
        Get<Button>(f, "生成料表").PerformClick();
        Assert.Equal("1050|A8|10000|28|立柱-250", Rows()[3]);
        // BT with a lower bar: the upper bar runs from the upper support l2
        Get<TabControl>(f, "tabControl1").SelectedTab = Get<TabPage>(f, "BT");
        Fill(f, "textBox_bt1=C10@200 textBox_bt2=C12@150 textBox_bt3=C10@200 bt_l1=150 bt_l2=400");
        Get<Button>(f, "生成料表").PerformClick();
        Assert.Equal("135;1010;180|C12|3018|8|上踏档-150", Rows()[1]);
        // A support left empty is told, and no table is sent.
        sent = null;
        string caption = null;
        // Registers the reply before the click that raises the message box: the reply records the
        // box caption and presses its first button.
        Modal.Reply(box => { caption = box.Text; box.Controls.OfType<Button>().First().PerformClick(); });
        Get<TextBox>(f, "bt_l1").Text = "";
        // Because bt_l1 was emptied just before, this click raises the box, and the window sends
        // no table.
        Get<Button>(f, "生成料表").PerformClick();
        Assert.Equal("错误", caption);
        Assert.Null(sent);
        f.Dispose();
    }

    [Fact]
    public void Pile_cap_picked_from_CAD_reaches_the_detail_table()
    {
        // The drawing holds six texts, numbered in order. The three pick strings select the name
        // and both spacings, then the texts 1000 and 1500, then 2000.
        CadDrawing.Open("AcDbText|at=0,0|text=CT1\nAcDbText|at=0,500|text=C12@150\nAcDbText|at=0,900|text=C14@200\n" +
            "AcDbText|at=0,1500|text=1000\nAcDbText|at=900,1500|text=1500\nAcDbText|at=0,1900|text=2000\n",
            "select 1,2,3", "select 4,5", "select 6");
        Parts.CushionCapForm f = new Parts.CushionCapForm();
        f.onSetDataTable += ToDetail;
        f.Show();
        Get<Button>(f, "拾取矩形承台数据").PerformClick();
        // The two picked sizes 1000 and 1500 appear as 2500 in jx_xcc.
        Assert.Equal("CT1 C12@150 C14@200 2500 2000", string.Join(" ", new[] { "textBox_mc", "jx_xpj", "jx_ypj", "jx_xcc", "jx_ycc" }.Select(n => Get<TextBox>(f, n).Text)));
        Fill(f, "textBox_sl=1 textBox_bhc=50");
        // Goes through ToDetail, so the check below reads the detail grid's Number columns rather
        // than the sent table.
        Get<Button>(f, "生成料表").PerformClick();
        // 单侧 on a 2500 side: two bars run full length, the rest are a tenth shorter.
        Assert.Equal(new[] { "CT1|10000|2250|C12|11", "|10000|2400|C12|2", "|10000|1900|C14|13" },
            Enumerable.Range(0, 3).Select(r => string.Join("|", new[] { "Number1", "Number3", "Number11", "Number10", "Number13" }.Select(c => Cell(c, r)))));
        f.Dispose();
    }

    [Fact]
    public void Folded_beam_picks_draws_takes_off_stirrups_and_sends_its_rows()
    {
        // in the hooping's first run the outline size pick is empty, so the size is typed; an empty frame pick is asked again
        CadDrawing.Open("AcDbText|at=0,0|text=10.200\nAcDbText|at=6000,0|text=12.700\nAcDbText|at=12000,0|text=10.200\n" +
            "AcDbText|at=0,900|text=KL 300×600\nAcDbText|at=0,1300|text=A8@100/200(2)\n",
            "point 0,0", "point 6000,0", "point 12000,0", "cancel",
            "point 0,0", "entity 1", "point 6000,0", "entity 2", "point 12000,0", "entity 3", "cancel",
            "point 0,-20000",
            "cancel", "string 300×600", "cancel", "entity 5", "point 0,0", "point 6000,0", "point 12000,0", "cancel", "point 0,-30000");
        // The window is given the main grid, and both setups are attached before Show.
        FoldedBeam.FoldedBeamForm f = new FoldedBeam.FoldedBeamForm(dgv);
        f.onSetDataTable += ToDetail;
        f.g_setup = new GlobalSetup();
        f.t_setup = new TableSetup();
        f.Show();
        // Four buttons are clicked in order, each taking its picks from the drawing script. The
        // last click opens a HoopingForm.
        foreach (string b in new[] { "拾取跨度", "拾取标高", "绘制折线", "箍筋量料" }) Get<Button>(f, b).PerformClick();
        // Single also asserts that exactly one hooping window is open at this point.
        Form hf = Application.OpenForms.OfType<FoldedBeam.HoopingForm>().Single();
        Get<Button>(hf, "量取尺寸").PerformClick();
        // A box left empty on closing is kept as 0, and the box after it is kept too.
        Get<TextBox>(hf, "textBox_wmbh").Text = "";
        Get<TextBox>(hf, "textBox_fjguj").Text = "2";
        hf.Close();
        // Reopening the window shows whether the values typed before closing were kept.
        Get<Button>(f, "箍筋量料").PerformClick();
        hf = Application.OpenForms.OfType<FoldedBeam.HoopingForm>().Single();
        Assert.Equal("0 2", Get<TextBox>(hf, "textBox_wmbh").Text + " " + Get<TextBox>(hf, "textBox_fjguj").Text);
        hf.Close();
        Get<Button>(f, "生成料表").PerformClick();
        // Two slopes of 6000 rising 2500 unfold to 13000; the stirrups are densified over 1.5 × 600 at each end.
        Assert.Equal(new[] { "12950|C20|10000|2|上部筋", "12950|C20|10000|2|下部筋", "250;550|A8|4202|70|A8@100/200(2)", "260|A6|10000|90|A6@400" }, Rows());
        // the hoop in the detail table: 2 × (250 + 550) and its hooks, 23.8d
        Assert.Equal("1790|49.49", Cell("Number11", 2) + "|" + Cell("Number14", 2));
        Assert.Equal("XWL1", sent.Rows[0][0]);
        string[] drawn = CadDrawing.Entities();
        // Entity strings end in tab-separated fields, so the check matches the whole tail,
        // including the width and thickness.
        Assert.Contains(drawn, l => l.EndsWith("points=0,-18500 6000,-16000\tclosed=0\twidth=0.25\tthickness=0"));
        Assert.Contains(drawn, l => l.EndsWith("text=70 250*550AA8@100/200(2) 底900*900m/m"));
        f.Dispose();
    }

    /// <summary>
    /// Each case gives the tab, the boxes to fill, and the expected rows joined by " / ".
    /// </summary>
    [Theory]
    [InlineData("矩形承台", "textBox_sl=2 jx_xcc=3000 jx_ycc=2000 jx_xpj=C12@150 jx_ypj=C14@200",
        "2700|C12|10000|11*2|+2100+150 / 2900|C12|10000|2*2|+2100 / 1900|C14|10000|15*2|-2100-200")]
    [InlineData("矩形承台", "textBox_sl=1 jx_xcc=2000 jx_ycc=2000 jx_xpj=C12@150 jx_ypj=C14@200 jx_wg=10",
        "120;1900;120|C12|10202|13|+2100+150 / 140;1900;140|C14|10202|10|-2100-200")]
    [InlineData("单桩承台", "textBox_sl=1 dz_xcc=1000 dz_ycc=1000 dz_gcc=1200 dz_ztcc=100 dz_xpj=C12@150 dz_ypj=C12@150 dz_spj=C10@150",
        "1050;900|C12|4201|7|+2100+150 / 1030;900|C12|4201|7|-2100-150 / 880;880|C10|4201|6|+2100+150")]
    [InlineData("三桩承台", "textBox_sl=1 sz_xcc=2000 sz_ycc=1732 sz_acc=300 sz_y1cc=300 sz_pj1=9C12@200 sz_pj2=9C12@200 sz_pj3=5C10@200 sz_pj4=5C10@200",
        "2575|C12|10000|1|+2100+200 / 2340|C12|10000|2|+2100±1+200 / 2110|C12|10000|2|+2100±2+200 / 1880|C12|10000|2|+2100±3+200 / 1650|C12|10000|2|+2100±4+200 / " +
        "2575|C12|10000|2|-2100-200 / 2340|C12|10000|4|-2100±1-200 / 2110|C12|10000|4|-2100±2-200 / 1880|C12|10000|4|-2100±3-200 / 1650|C12|10000|4|-2100±4-200 / " +
        "1700|C10|10000|5|-2100±∑0~200 / 1700|C10|10000|10|-2100±∑-200")]
    [InlineData("三桩承台", "textBox_sl=1 sz_xcc=2000 sz_ycc=1732 sz_acc=300 sz_y1cc=300 sz_pj1=9C12@200 sz_pj2=9C12@200 sz_pj4=5C10@200",
        "2575|C12|10000|1|+2100+200 / 2340|C12|10000|2|+2100±1+200 / 2110|C12|10000|2|+2100±2+200 / 1880|C12|10000|2|+2100±3+200 / 1650|C12|10000|2|+2100±4+200 / " +
        "2575|C12|10000|2|-2100-200 / 2340|C12|10000|4|-2100±1-200 / 2110|C12|10000|4|-2100±2-200 / 1880|C12|10000|4|-2100±3-200 / 1650|C12|10000|4|-2100±4-200 / " +
        "1700|C10|10000|10|-2100±∑-200")]
    public void Pile_cap_each_kind_lists_its_bars(string tab, string boxes, string rows)
    {
        Parts.CushionCapForm f = new Parts.CushionCapForm();
        f.onSetDataTable += dt => sent = dt;
        f.Show();
        Get<TabControl>(f, "tabControl1").SelectedTab = Get<TabPage>(f, tab);
        // textBox_bhc=50 is filled before each case's own boxes.
        Fill(f, "textBox_bhc=50 " + boxes);
        Get<Button>(f, "生成料表").PerformClick();
        Assert.Equal(rows, string.Join(" / ", Rows()));
        f.Dispose();
    }

    [Theory]
    [InlineData("A型", "5012 10000 (18)")]
    [InlineData("B型", "6003 5012 10000 (18)")]
    [InlineData("C型", "6003 10000 (18)")]
    [InlineData("D型", "5014 5012 10101 10002 10000 (24)")]
    [InlineData("E型", "5014 10101 10002 (30)")]
    [InlineData("F型", "5015 4201 10000 (5)")]
    [InlineData("G型", "5016 4201 10000 (5)")]
    public void Foundation_ditch_each_type_lists_its_bars(string type, string rows)
    {
        Parts.FoundationDitchForm f = new Parts.FoundationDitchForm();
        f.onSetDataTable += dt => sent = dt;
        // This window gets its own new TableSetup rather than the one built in the constructor.
        f.t_setup = new TableSetup();
        f.Show();
        Fill(f, "comboBox_xs=" + type + " textBox_mc=JK1 textBox_sl=1 t_ks=1300 t_bh=300 comboBox_pd=60 textBox_bhc=50 " +
            "t_b1=750 t_b2=200 t_b3=1000 t_b4=200 t_b5=750 t_h1=750 t_h2=200 t_h3=1200 t_h4=200 t_h5=750 " +
            "textBox_pj1=C12@200 textBox_pj2=C12@200 textBox_pj3=C12@200 textBox_pj4=C12@200 textBox_pj5=C10@200 textBox_pj6=C10@200");
        Get<Button>(f, "生成料表").PerformClick();
        // Distinct keeps the codes in order of first appearance, and the total row count is added
        // in brackets; for example, A型 gives "5012 10000 (18)".
        Assert.Equal(rows, string.Join(" ", sent.Rows.Cast<DataRow>().Select(r => r[3]).Distinct()) + " (" + sent.Rows.Count + ")");
        Assert.Equal("JK1", sent.Rows[0][0]);
        // B型 with its two slopes unequal: each slope leg of the bent wall bars is its own slope's
        if (type == "B型")
        {
            // Only t_b5 is changed, and every other box keeps the values filled above.
            Fill(f, "t_b5=500");
            Get<Button>(f, "生成料表").PerformClick();
            // Column 5 holds the remark and column 1 holds the ';'-joined lengths. Single requires
            // exactly one row with that remark.
            Assert.Equal("200;1460;1490;1140;200;120", sent.Rows.Cast<DataRow>().Single(r => "" + r[5] == "坡壁1@200")[1]);
        }
        // the vertical bars of a D型 wall: each row's middle grows by the slope's run per depth times its spacing
        if (type == "D型") Assert.Equal("1780 2010 2240 2470 2700 2940", string.Join(" ", sent.Rows.Cast<DataRow>().Where(r => "" + r[3] == "10101").Select(r => ("" + r[1]).Split(';')[1])));
        f.Dispose();
    }
}
