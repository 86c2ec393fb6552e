/*
 * Opens the staged long bars window over a three-column grid and drives its buttons against a
 * scripted CAD drawing. It then checks the bars and texts drawn, the plan strings in its text
 * boxes and the rows handed out through onSetArrayList. The settings folder moves to a new
 * temporary folder holding a default FloorSetup and is put back in Dispose, so each test reads the
 * same settings and writes none over the real ones. CadDrawing.Open takes the entities first, then
 * the answers to the prompts in order.
 */
using System;
using System.Collections;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Floor;
using Publics;
using Xunit;

/// <summary>The staged long bars window (分段通长筋), opened as the main window opens it behind its dongle check.</summary>
[Collection("CAD")]
public class FloorStagedTests : IDisposable
{
    readonly Form main = new Form();
    readonly DataGridView dgv = new DataGridView();
    /// <summary>
    /// Kept so Dispose can restore it.
    /// </summary>
    readonly string dqsz = EssInfo.dqszPath;
    readonly HuaFenDuanXian f;
    // Closes a message box that a job shows on a fault, so that the test fails instead of waiting.
    readonly Timer boxes = new Timer { Interval = 300 };
    ArrayList rows;
    // Three spans of 6000 between supports 300 wide; two bars drawn with a 180 leg at their left end, one lapped 480 (joint kind 1).
    const string Supports = "AcDbLine|from=0,0|to=0,1000\nAcDbLine|from=300,0|to=300,1000\nAcDbLine|from=6300,0|to=6300,1000\n" +
        "AcDbLine|from=6600,0|to=6600,1000\nAcDbLine|from=12600,0|to=12600,1000\nAcDbLine|from=12900,0|to=12900,1000\n" +
        "AcDbLine|from=18900,0|to=18900,1000\nAcDbLine|from=19200,0|to=19200,1000\n";
    const string Bar = "AcDbPolyline|points=50,-180 50,0 5895,0 10895,0|thickness=1020100031200000\n";
    const string Lapped = "AcDbPolyline|points=50,-180 50,0 5895,0 10655,0|thickness=1020100031204801\n";

    public FloorStagedTests()
    {
        // The folder changes before the settings are written and before the window is made, so the
        // window loads these settings.
        EssInfo.dqszPath = Path.Combine(Path.GetTempPath(), "rebar-tests", Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(EssInfo.dqszPath);
        new Methods().BinarySerialize(EssInfo.dqszPath + "\\楼板操作_FloorSetup.dll", new FloorSetup());
        dgv.Columns.Add("Number1", "");
        dgv.Columns.Add("Number2", "");
        dgv.Columns.Add("Number3", "");
        main.Controls.Add(dgv);
        main.Show();
        Acad.NewBoFang();
        f = new HuaFenDuanXian(dgv);
        // Rows handed out are kept for Row to read.
        f.onSetArrayList += l => rows = l;
        f.g_setup = new GlobalSetup();
        f.Show();
        // A copy of the list is closed, because closing a form changes Application.OpenForms.
        boxes.Tick += (s, e) => { foreach (Form box in Application.OpenForms.Cast<Form>().Where(b => b.Modal).ToArray()) box.Close(); };
        boxes.Start();
    }

    public void Dispose() { boxes.Dispose(); f.Dispose(); main.Dispose(); EssInfo.dqszPath = dqsz; }

    T Get<T>(string name) where T : Control { return (T)f.Controls.Find(name, true)[0]; }

    void Click(string button) { Get<Button>(button).PerformClick(); }

    /// <summary>The first tab as the user sets it: joint zone, then each end's type (its image's place in the list) and bend legs.</summary>
    void Ends(string zone, int left, string legs, int right, string rightLegs)
    {
        Get<ComboBox>("comboBox_jtqy").Text = zone;
        Get<ComboBox>("comboBox_zdlx").SelectedIndex = left;
        Get<ComboBox>("comboBox_ydlx").SelectedIndex = right;
        Get<TextBox>("textBox_zwzsj").Text = legs;
        Get<TextBox>("textBox_ywzsj").Text = rightLegs;
    }

    /// <summary>
    /// Entity lines are tab-separated key=value fields.
    /// </summary>
    static string Field(string entity, string key) { return entity.Split('\t').First(kv => kv.StartsWith(key + "=")).Substring(key.Length + 1); }

    /// <summary>The bars drawn, as "layer points code".</summary>
    static string[] Bars()
    {
        // The code is stored as a number, so it is parsed as a double and shown as a whole long.
        return CadDrawing.Entities().Where(l => l.StartsWith("AcDbPolyline")).Select(l => Field(l, "layer") + " " + Field(l, "points") + " " + (long)double.Parse(Field(l, "thickness"))).ToArray();
    }

    static string[] Texts() { return CadDrawing.Entities().Where(l => l.StartsWith("AcDbText")).Select(l => Field(l, "text")).ToArray(); }

    /// <summary>A row handed out: its texts, then the left end, right end and segment lengths.</summary>
    string Row(int i) { return string.Join(" | ", ((ArrayList)rows[i]).Cast<IEnumerable>().Take(4).Select(a => string.Join(",", a.Cast<object>()))); }

    [Theory]
    [InlineData("吊搭1/3", "10500+8600", "9000+10100", "50,-500 10550,-500 19150,-500")]
    [InlineData("点柱式1/3", "12000+7100", "11000+8100", "50,-500 12050,-500 19150,-500")]
    public void Picked_dimension_lines_lay_two_staggered_rows_jointed_in_the_zones(string zone, string first, string second, string points)
    {
        CadDrawing.Open(Supports, "select all", "point 0,-500");
        Ends(zone, 0, "", 0, "");
        Click("拾取尺寸布筋");
        // Each row's pieces sum to 19100, the run from 50 to 19150; in the first case the joint
        // lies at 50 + 10500 = 10550, as the points show.
        Assert.Equal(first + " " + second, Get<TextBox>("textBox_pjfa1").Text + " " + Get<TextBox>("textBox_pjfa2").Text);
        Assert.Equal("分段通长筋 " + points + " 1020000031200000", Bars()[0]);
        Assert.Equal(2, Bars().Length);
    }

    [Fact]
    public void A_hanging_layout_joints_in_its_first_zone_or_before_it_and_staggers_the_second_row_back()
    {
        // A span of 45000, then one of 6000: both rows' first joints fall a stock length in, before the first zone, and the second row's moves back.
        CadDrawing.Open("AcDbLine|from=0,0|to=0,1000\nAcDbLine|from=300,0|to=300,1000\nAcDbLine|from=45300,0|to=45300,1000\nAcDbLine|from=45600,0|to=45600,1000\n" +
            "AcDbLine|from=51600,0|to=51600,1000\nAcDbLine|from=51900,0|to=51900,1000\n", "select all", "point 0,-500");
        Ends("吊搭1/3", 0, "", 0, "");
        Click("拾取尺寸布筋");
        // Both rows cover 51800, from 50 to 51850: 4 × 12000 + 3800, and 11000 + 3 × 12000 + 4800.
        Assert.Equal("12000+12000+12000+12000+3800 11000+12000+12000+12000+4800", Get<TextBox>("textBox_pjfa1").Text + " " + Get<TextBox>("textBox_pjfa2").Text);
        // two spans of 9000: the first joint falls in the first span's zone, not past its support
        CadDrawing.Open("AcDbLine|from=0,0|to=0,1000\nAcDbLine|from=300,0|to=300,1000\nAcDbLine|from=9300,0|to=9300,1000\nAcDbLine|from=9600,0|to=9600,1000\n" +
            "AcDbLine|from=18600,0|to=18600,1000\nAcDbLine|from=18900,0|to=18900,1000\n", "select all", "point 0,-500");
        Click("拾取尺寸布筋");
        // 6500 + 9000 + 3300 = 18800, the run from 50 to 18850.
        Assert.Equal("6500+9000+3300", Get<TextBox>("textBox_pjfa1").Text);
        // the same, with lines drawn again close beside the first and the last support's: each counts once
        CadDrawing.Open("AcDbLine|from=0,0|to=0,1000\nAcDbLine|from=30,0|to=30,1000\nAcDbLine|from=60,0|to=60,1000\nAcDbLine|from=300,0|to=300,1000\nAcDbLine|from=9300,0|to=9300,1000\n" +
            "AcDbLine|from=9600,0|to=9600,1000\nAcDbLine|from=18600,0|to=18600,1000\nAcDbLine|from=18630,0|to=18630,1000\nAcDbLine|from=18900,0|to=18900,1000\n", "select all", "point 0,-500");
        // The box is cleared so that the result cannot be left over from the last pick.
        Get<TextBox>("textBox_pjfa1").Text = "";
        Click("拾取尺寸布筋");
        Assert.Equal("6500+9000+3300", Get<TextBox>("textBox_pjfa1").Text);
        // a named start length is read as its code, and the layout goes on
        Get<ComboBox>("comboBox_qscd1").SelectedIndex = 0;
        CadDrawing.Open(Supports, "select all", "point 0,-500");
        Click("拾取尺寸布筋");
        Assert.Equal("10500+8600", Get<TextBox>("textBox_pjfa1").Text);
    }

    [Fact]
    public void A_plan_is_drawn_with_each_end_bent_as_its_type_and_the_types_in_the_bar_code()
    {
        CadDrawing.Open("", "point 0,0");
        Ends("吊搭1/3", 1, "180", 2, "150");
        Get<TextBox>("textBox_pjfa1").Text = "6000+5000";
        Click("按方案布筋");
        // 90° bends take 2d = 25 off the legs; type 2 is type 1 turned upwards.
        Assert.Equal(new[] { "分段通长筋 50,-180 50,0 5895,0 10770,0 10770,150 1020102031200000" }, Bars());
    }

    [Fact]
    public void Dimensions_give_each_straight_with_its_half_laps_and_the_lap_at_the_joint()
    {
        CadDrawing.Open(Lapped, "select all");
        Ends("吊搭1/3", 0, "", 0, "");
        Click("标注尺寸");
        // The texts come in order: the first straight, the lap at the joint, then the second
        // straight.
        Assert.Equal(new[] { "6085", "480", "5000" }, Texts());
    }

    [Fact]
    public void Picked_staged_bars_are_counted_over_the_measured_run_and_handed_out()
    {
        CadDrawing.Open(Bar, "point 0,0", "point 6000,0", "cancel", "select all", "point 3000,500");
        // The pick buttons are on the second tab, so that tab is selected first.
        Get<TabControl>("tabControl1").SelectedIndex = 1;
        Click("拾取分段筋数据");
        // (6000 - 100) / 200 + 1 + 0.35 bars.
        Assert.Equal("1-,,,C12,31,10845@200, | 1,180 | 0 | 5845,5000,0", Row(0));
        // After a row is handed out, the mark moves on to the next number.
        Assert.Equal("2-", Get<TextBox>("textBox_xybh").Text);
    }

    [Fact]
    public void A_single_bar_picked_under_a_mark_without_a_number_is_handed_out()
    {
        CadDrawing.Open(Bar, "cancel", "string C12@200", "select all", "point 3000,500");
        Get<TabControl>("tabControl1").SelectedIndex = 1;
        Get<TextBox>("textBox_xybh").Text = "B1";
        // The CAD mark C12@200 carries no number, so the row is marked 0- and the box then
        // proposes 1-.
        Click("拾取单根分段筋");
        Assert.Equal("0-,,,C12 1-", Row(0).Substring(0, 8) + " " + Get<TextBox>("textBox_xybh").Text);
    }

    [Fact]
    public void Staged_bars_picked_without_bent_ends_reach_the_detail_table_with_their_length_count_and_weight()
    {
        CadDrawing.Open("AcDbPolyline|points=50,0 5895,0 10895,0|thickness=1020000031200000\n", "point 0,0", "point 6000,0", "cancel", "select all", "point 3000,500");
        Get<TabControl>("tabControl1").SelectedIndex = 1;
        Click("拾取分段筋数据");
        // as the main window hands them on: the two pieces, 31 bars of 0.888 kg/m
        Form window = new Form();
        DataGridView detail = new DataGridView();
        MainWindow.Show(window, detail, "12=0.888").ArrayListToDetailTable(detail, rows, null);
        // 10.85 m × 31 × 0.888 = 298.68, and the row comes in at height 44.
        Assert.Equal("5845;5000;0;>|10850|31|298.68|44", string.Join("|", new[] { "Number6", "Number11", "Number13", "Number14" }.Select(c => "" + detail[c, 0].Value)) + "|" + detail.Rows[0].Height);
        window.Dispose();
    }

    [Fact]
    public void Flat_slab_bars_are_counted_from_the_corner_and_labelled_with_their_range()
    {
        // The three points give the corner and the run the bars are counted over; here they give
        // 30 bars.
        CadDrawing.Open(Bar, "point 0,0", "point 0,6000", "point 6000,6000", "select all", "point 3000,6500");
        Get<TabControl>("tabControl1").SelectedIndex = 1;
        Click("拾取无梁板数据");
        Assert.Equal("1-,,,C12,30,10845@200, | 1,180 | 0 | 5845,5000,0", Row(0));
        Assert.Equal("1-30层1～30", Texts().Single());
    }

    [Fact]
    public void A_single_bar_takes_its_count_from_the_spec_typed_and_its_lap_and_joint_from_its_code()
    {
        CadDrawing.Open(Lapped, "cancel", "string 3C12@200", "select 1", "point 3000,500");
        Get<TabControl>("tabControl1").SelectedIndex = 1;
        Click("拾取单根分段筋");
        // The count 3 comes from the typed 3C12@200, and the code's lap of 480 appears in the bar
        // text as l480.
        Assert.Equal("1-,,,C12,3,10605l480@, | 1,180 | 0 | 6085,5000", Row(0));
        Assert.Equal(new[] { "1-" }, Texts());
    }

    [Fact]
    public void Slab_settings_open_on_the_windows_own_settings()
    {
        Get<TabControl>("tabControl1").SelectedIndex = 1;
        Click("板设置选项");
        FloorSetupForm s = Application.OpenForms.OfType<FloorSetupForm>().Single();
        // fdtcj holds the default of the FloorSetup written in the constructor.
        Assert.Equal("C12@200", ((FloorSetup)s.Controls.OfType<PropertyGrid>().Single().SelectedObject).fdtcj);
        s.Dispose();
    }

    [Theory]
    [InlineData(null, "1-")]
    [InlineData("A2-1", "A3-1")]
    public void The_second_tab_proposes_the_mark_after_the_last_one_in_the_detail_table(string last, string next)
    {
        // The row carries the last mark in Number1.
        dgv.Rows.Add(last, "", "0100");
        Get<TabControl>("tabControl1").SelectedIndex = 1;
        // A2-1 becomes A3-1 as the number after the letter rises by one; with no mark, the
        // proposal is 1-.
        Assert.Equal(next, Get<TextBox>("textBox_xybh").Text);
    }

    [Fact]
    public void A_deduction_typed_before_any_list_was_saved_is_kept_on_closing()
    {
        Get<ComboBox>("comboBox_dbkj").Text = "80";
        // Closing writes the settings file, even though no list was saved before.
        f.Close();
        Assert.Equal(new[] { "80" }, ((FloorSetup)new Methods().BinaryDeserialize(EssInfo.dqszPath + "\\楼板操作_FloorSetup.dll")).ldkj);
    }
}
