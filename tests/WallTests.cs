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
    readonly DetailTable table = new DetailTable();
    readonly string dir = Path.Combine(Path.GetTempPath(), "rebar-wall", System.Guid.NewGuid().ToString("N"));
    readonly string dqsz = EssInfo.dqszPath;
    DataTable sent;
    WallForm f;
    DataGridView g;

    public WallTests()
    {
        TableSetup setup = new TableSetup();
        setup.SetValue(setup);
        foreach (string w in "6=0.222 10=0.617 12=0.888 25=3.85".Split(' ')) setup.Has_gjzl[w.Split('=')[0]] = w.Split('=')[1];
        setup.Has_lgwg["6"] = "10";
        setup.Has_gkcd["10"] = "24";
        table.t_setup = setup;
        main.Controls.Add(detail);
        table.NewTable(detail, 16);
        table.CurrentDataGridView(detail, 16);
        main.Show();
        Acad.NewBoFang();
        Directory.CreateDirectory(dir);
        EssInfo.dqszPath = dir + Path.DirectorySeparatorChar;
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

    /// <summary>Answers the next window: sets "name=text" boxes, ticks "name" boxes, then presses the buttons.</summary>
    static void Dialog(string boxes, params string[] buttons)
    {
        Modal.Reply(box =>
        {
            foreach (string b in boxes.Split(' '))
            {
                Control c = box.Controls.Find(b.Split('=')[0], true)[0];
                if (c is RadioButton) ((RadioButton)c).Checked = true; else c.Text = b.Split('=')[1];
            }
            foreach (string b in buttons) ((Button)box.Controls.Find(b, true)[0]).PerformClick();
            box.Close();
        });
    }

    string[] Sent() { return sent.Rows.Cast<DataRow>().Select(r => string.Join("|", r.ItemArray.Take(6))).ToArray(); }

    const string WallDialog = "textBox_cg=2900 textBox_qh=180 textBox_sj=C12@200 textBox_spj=C10@200 textBox_lckj=50 comboBox_ldkj=25 comboBox_zwz=10d,10d comboBox_ywz=10d,10d radioButton_gj";

    /// <summary>4 wall points, the thickness measured, the two bar texts, then the tie's label point; the next wall is cancelled.</summary>
    static void WallInCad()
    {
        CadDrawing.Open("AcDbText|at=0,0|height=100|text=%%132C12@200\nAcDbText|at=0,500|height=100|text=%%132C10@200",
            "point 0,0", "point 200,0", "point 3200,0", "point 3400,0", "cancel", "point 0,0", "point 0,200", "entity 1", "entity 2", "point 1700,-500", "cancel");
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
        // Filled in by hand: the beam or slab height and the trough ties; then ticked.
        g["bh", 0].Value = "100";
        g["lgsj", 0].Value = "C6@600*600";
        g[g.ColumnCount - 1, 0].Value = "遥遥领先";
        detail.Rows.Add();
        Click("tButton_生成料表");
        Assert.Equal(new[] { "1|150;3375|C10|4203|15|水平龙骨200", "骨架|2900;|C12|10000|30|>3500高度200", "|160|C6|4220|41|浪沟600*600" }, Sent());
        Assert.Equal(new[] { "3530", "2900", "220" }, Enumerable.Range(1, 3).Select(r => "" + detail["Number11", r].Value));
    }
}
