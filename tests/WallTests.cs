using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DataTables;
using Publics;
using Wall;
using Xunit;

/// <summary>The wall and tie-beam windows, opened as the main window's 墙 and 连梁 open them.</summary>
[Collection("CAD")]
public class WallTests : System.IDisposable
{
    readonly Form main = new Form();
    readonly DataGridView detail = new DataGridView { Dock = DockStyle.Fill };
    readonly DetailTable table;
    readonly string dir = Path.Combine(Path.GetTempPath(), "rebar-wall", System.Guid.NewGuid().ToString("N"));
    readonly string dqsz = EssInfo.dqszPath;
    DataTable sent;
    WallForm f;
    DataGridView g;

    public WallTests()
    {
        table = MainWindow.Show(main, detail, "6=0.222 10=0.617 12=0.888 20=2.47 25=3.85");
        table.t_setup.Has_lgwg["6"] = "10";
        table.t_setup.Has_gkcd["10"] = "24";
        Acad.NewBoFang();
        Directory.CreateDirectory(dir);
        EssInfo.dqszPath = dir + Path.DirectorySeparatorChar;
        new Methods().BinarySerialize(dir + "/墙本层配筋设置.w", new WallSetup { xm_bw = dir + "/墙.PILLM" });
        new Methods().BinarySerialize(dir + "/连梁设置.set", new TieBeamSetup { xm_bw = dir + "/连梁.PILLM" });
    }

    public void Dispose() { f.Dispose(); main.Dispose(); EssInfo.dqszPath = dqsz; }

    void Open(WallForm form)
    {
        if (f != null) f.Dispose();
        f = form;
        f.onSetDataTable += dt => { sent = dt; table.ToDetailTable(detail, dt, null); };
        f.g_setup = new GlobalSetup { yjgfh = "%%130", ejgfh = "%%131", sjgfh = "%%132", sijgfh = "%%133" };
        f.Show();
        g = (DataGridView)f.Controls.Find("dataGridView1", true)[0];
    }

    void Click(string button) { f.Controls.OfType<ToolStrip>().Single().Items[button].PerformClick(); }

    /// <summary>Answers the next window: sets "name=text" boxes, picks "name" radio buttons, flips "name" check boxes, then presses the buttons.</summary>
    static void Dialog(string boxes, params string[] buttons)
    {
        Modal.Reply(box =>
        {
            foreach (string b in boxes.Split(' '))
            {
                Control c = box.Controls.Find(b.Split('=')[0], true)[0];
                if (c is RadioButton) ((RadioButton)c).Checked = true; else if (c is CheckBox) ((CheckBox)c).Checked ^= true; else c.Text = b.Split('=')[1];
            }
            foreach (string b in buttons) ((Button)box.Controls.Find(b, true)[0]).PerformClick();
            box.Close();
        });
    }

    string[] Sent() { return sent.Rows.Cast<DataRow>().Select(r => string.Join("|", r.ItemArray.Take(6))).ToArray(); }

    const string WallDialog = "textBox_cg=2900 textBox_qh=180 textBox_sj=C12@200 textBox_spj=C10@200 textBox_lckj=50 comboBox_ldkj=25 comboBox_zwz=10d,10d comboBox_ywz=10d,10d radioButton_gj";

    /// <summary>4 wall points, the thickness measured, the two bar texts, then the tie's label point; the next wall is cancelled.</summary>
    static void WallInCad(bool tie = true)
    {
        CadDrawing.Open("AcDbText|at=0,0|height=100|text=%%132C12@200\nAcDbText|at=0,500|height=100|text=%%132C10@200",
            new[] { "point 0,0", "point 200,0", "point 3200,0", "point 3400,0", "cancel", "point 0,0", "point 0,200", "entity 1", "entity 2", "point 1700,-500", "cancel" }.Where(p => tie || p != "point 1700,-500").ToArray());
    }

    /// <summary>The picked row, as typed in by hand: the beam or slab height and the trough ties; then ticked and sent.</summary>
    void CompleteAndSend()
    {
        g["bh", 0].Value = "100";
        g["lgsj", 0].Value = "C6@600*600";
        g[g.ColumnCount - 1, 0].Value = true;
        detail.Rows.Add();
        Click("tButton_生成料表");
    }

    [Fact]
    public void Wall_picked_in_CAD_is_edited_and_goes_to_the_detail_table()
    {
        Open(new WallForm());
        WallInCad();
        Dialog(WallDialog, "拾取数据");
        Click("tButton_拾取数据");
        Assert.Equal("|1|16|1|2900||200+3000+200|200||C12@200|C10@200|50|25|", string.Join("|", Enumerable.Range(0, 14).Select(c => g[c, 0].Value)));
        // The hook tie drawn at the label point, its length and the label with both bars.
        string drawn = string.Join("\n", CadDrawing.Entities());
        Assert.Contains("points=1712,-500 1712,-350 5087,-350 5087,-500 1712,-500", drawn);
        Assert.Contains("text=3375\n", drawn);
        Assert.EndsWith("text=1\n竖筋:C12@200 水平筋:C10@200", drawn);
        CompleteAndSend();
        Assert.Equal(new[] { "1|150;3375|C10|4203|15|水平龙骨200", "骨架|2900;|C12|10000|30|>3500高度200", "|160|C6|4220|41|浪沟600*600" }, Sent());
        Assert.Equal(new[] { "3530", "2900", "220" }, Enumerable.Range(1, 3).Select(r => "" + detail["Number11", r].Value));
        // A wall with no horizontal bars gets no horizontal row, and its other rows are sent.
        g["nspjsj", 0].Value = "";
        Click("tButton_生成料表");
        Assert.Equal(new[] { "1|2900;|C12|10000|30|>3500高度200", "骨架|160|C6|4220|41|浪沟600*600" }, Sent());
        // A vertical spec without its spacing is reported, and the horizontal row made before it goes out alone.
        g["nspjsj", 0].Value = "C10@200"; g["nxb", 0].Value = "C12@";
        Modal.Press("OK");
        Click("tButton_生成料表");
        Assert.Equal(new[] { "|150;3375|C10|4203|15|水平龙骨200" }, Sent());
        // A wall without frame counts its troughs over the whole span: 3100 / 400 + 0.3 gives 8.
        g["gjfl", 0].Value = "无骨架"; g["nxb", 0].Value = "C12@200"; g["lgsj", 0].Value = "C6@400*400";
        Click("tButton_生成料表");
        Assert.Equal("|160|C6|4220|8|浪沟400*400", Sent().Last());
    }

    [Fact]
    public void Tie_end_given_in_anchorage_lengths_is_drawn_and_recorded()
    {
        Open(new WallForm());
        WallInCad();
        // No shape picked: the tie is drawn with its end legs, 0.5 of C10's anchorage (34d) on the left.
        Dialog(WallDialog.Replace("comboBox_zwz=10d,10d", "comboBox_zwz=0.5mgcd,10d").Replace(" radioButton_gj", ""), "拾取数据");
        Click("tButton_拾取数据");
        Assert.Equal("170/3375/100(100/3375/100", g["xs15", 0].Value);
        // A marked line with a part missing is reported with its row.
        g["xs15", 0].Value = "170/3375";
        string caption = null;
        Modal.Reply(box => { caption = box.Text; box.Controls.OfType<Button>().First().PerformClick(); });
        CompleteAndSend();
        Assert.Equal("提示", caption);
    }

    [Fact]
    public void Cancelling_the_tie_label_point_ends_the_pick()
    {
        Open(new WallForm());
        WallInCad(false);
        Dialog(WallDialog, "拾取数据");
        Click("tButton_拾取数据");
        Assert.Equal(1, g.RowCount);
    }

    /// <summary>A tie beam's texts, selected together, then its support and span points.</summary>
    static void TieBeamInCad()
    {
        CadDrawing.Open("AcDbText|at=0,0|height=100|text=LL1\nAcDbText|at=0,-200|height=100|text=200-500\nAcDbText|at=0,-400|height=100|text=%%13210@100/200(2)\n"
            + "AcDbText|at=0,-600|height=100|text=2%%13220\nAcDbText|at=0,-800|height=100|text=2%%13220\nAcDbText|at=0,-1000|height=100|text=2跨",
            "select all", "point 0,0", "point 300,0", "point 1800,0", "point 2100,0", "cancel");
    }

    [Fact]
    public void Wall_labelled_without_ties_gets_horizontal_bars_bent_at_both_ends()
    {
        Open(new WallForm());
        WallInCad(false);
        Dialog(WallDialog + " checkBox_hzjt", "拾取数据");
        Click("tButton_拾取数据");
        Assert.EndsWith("text=1", string.Join("\n", CadDrawing.Entities()));
        CompleteAndSend();
        Assert.Equal("1|150;3375;150|C10|10202|30|水平龙骨200", Sent()[0]);
        Assert.Equal("3680", detail["Number11", 1].Value);
    }

    [Fact]
    public void Tie_beam_picked_in_CAD_goes_to_the_detail_table()
    {
        Open(new TieBeamForm());
        TieBeamInCad();
        Dialog("t_lg=C6@400", "拾取数据", "加入连梁表");
        Click("tButton_拾取数据");
        Assert.Equal("|LL1|60|HL|2|300+1500+300|200×500|C10@100/200(2)|2C20|2C20||C6@400|||||True", string.Join("|", Enumerable.Range(0, 17).Select(c => g[c, 0].Value)));
        detail.Rows.Add();
        Click("tButton_生成料表");
        // Ties: the 1500 gap over the 400 spacing is 3.75, with the 0.3 allowance 4.
        Assert.Equal(new[] { "LL1|300;2000;300|C20|10202|2*2|上部1筋", "|300;2000;300|C20|10202|2*2|下部1筋", "|150;450|C10|4202|15*2|C10|T100@+|H200@2+", "|170|C6|4220|4*2|@400" }, Sent());
        Assert.Equal(new[] { "2600", "2600", "1440" }, Enumerable.Range(1, 3).Select(r => "" + detail["Number11", r].Value));
    }

    [Fact]
    public void Schedule_labels_far_apart_in_height_stay_on_their_own_lines()
    {
        Open(new TieBeamForm());
        // The left label lies well above the right one: two lines, the top one first.
        CadDrawing.Open("AcDbText|at=0,1000|height=100|text=D1\nAcDbText|at=100,0|height=100|text=D2", "select all");
        string picked = null;
        Modal.Reply(box =>
        {
            ((TabControl)box.Controls.Find("tabControl1", true)[0]).SelectedIndex = 1;
            ((Button)box.Controls.Find("拾取连梁数据", true)[0]).PerformClick();
            picked = box.Controls.Find("textBox1", true)[0].Text;
            box.Close();
        });
        Click("tButton_拾取数据");
        Assert.Equal("D1\rD2", picked);
    }

    [Fact]
    public void Transfer_beam_bars_come_out_a_row_a_layer_the_outer_layer_full()
    {
        Open(new TieBeamForm());
        g.Rows.Add("", "LL2", "", "转换梁", "1", "600+3000+600", "300×700", "", "6C25 4/2", "6C25(x4)", "", "", "", "", "", "", true);
        Click("tButton_生成料表");
        // Anchored straight into the 600 supports less 50 with 15d bends; the inner layer 100 shorter.
        Assert.Equal(new[] { "LL2|375;4100;375|C25|10202|4|上部1筋", "|375;4000;375|C25|10202|2|上部2筋", "|375;4000;375|C25|10202|2|下部2筋", "|375;4100;375|C25|10202|4|下部1筋" }, Sent());
    }

    [Fact]
    public void More_than_ten_walls_need_the_dongle()
    {
        Open(new WallForm());
        for (int i = 0; i < 11; i++) g.Rows.Add();
        Modal.Press("OK");
        Click("tButton_生成料表");
        Assert.Null(sent);
    }

    [Fact]
    public void Settings_and_table_are_read_back_by_the_next_window()
    {
        Open(new WallForm());
        WallInCad();
        Dialog(WallDialog, "拾取数据");
        Click("tButton_拾取数据");
        Open(new WallForm());
        Assert.Equal("200+3000+200", g["wlc", 0].Value);
        string[] kept = null;
        Modal.Reply(box => { kept = "textBox_cg textBox_lckj comboBox_zwz".Split(' ').Select(n => box.Controls.Find(n, true)[0].Text).ToArray(); box.Close(); });
        Click("tButton_拾取数据");
        Assert.Equal(new[] { "2900", "50", "10d,10d" }, kept);
        // The tie beam's covers, set in 设置.
        Open(new TieBeamForm());
        Dialog("textBox_gjsxbhc=30");
        Click("tButton_setup");
        Open(new TieBeamForm());
        Modal.Reply(box => { kept = new[] { box.Controls.Find("textBox_gjsxbhc", true)[0].Text }; box.Close(); });
        Click("tButton_setup");
        Assert.Equal(new[] { "30" }, kept);
        // A seismic grade picked from its labels is kept by its place in the list; a lap factor
        // picked from labels that are no number keeps the factor set before.
        Modal.Reply(box =>
        {
            ((ComboBox)box.Controls.Find("comboBox_kzdj", true)[0]).SelectedIndex = 1;
            ((ComboBox)box.Controls.Find("comboBox_djxs", true)[0]).SelectedIndex = 0;
            box.Close();
        });
        Click("tButton_setup");
        TieBeamSetup saved = (TieBeamSetup)new Methods().BinaryDeserialize(dir + "/连梁设置.set");
        Assert.Equal(new[] { 2f, 1.4f }, new[] { saved.kzdj, saved.djxs });
    }
}
