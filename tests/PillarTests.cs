using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DataTables;
using Pillar;
using Publics;
using Xunit;

/// <summary>The column table window, opened as the main window's 柱 → 数据表 opens it.</summary>
[Collection("CAD")]
public class PillarTests : System.IDisposable
{
    readonly Form main = new Form();
    readonly DataGridView detail = new DataGridView { Dock = DockStyle.Fill };
    readonly DetailTable table = new DetailTable();
    readonly string dir = Path.Combine(Path.GetTempPath(), "rebar-pillar", System.Guid.NewGuid().ToString("N"));
    readonly string dqsz = EssInfo.dqszPath;
    DataTable sent;
    PillarForm f;
    DataGridView g;

    public PillarTests()
    {
        TableSetup setup = new TableSetup();
        setup.SetValue(setup);
        foreach (string w in "8=0.395 10=0.617 20=2.47 25=3.85".Split(' ')) setup.Has_gjzl[w.Split('=')[0]] = w.Split('=')[1];
        setup.Has_gkcd["10"] = "24";
        table.t_setup = setup;
        main.Controls.Add(detail);
        table.NewTable(detail, 16);
        table.CurrentDataGridView(detail, 16);
        main.Show();
        Directory.CreateDirectory(dir);
        EssInfo.dqszPath = dir + Path.DirectorySeparatorChar;
        new Methods().BinarySerialize(dir + "/PillarSetup.set", new PillarSetup { xm_bw = dir + "/柱.PILLM" });
        f = new PillarForm();
        f.onSetDataTable += dt => { sent = dt; table.ToDetailTable(detail, dt, null); };
        f.g_setup = new GlobalSetup();
        f.Show();
        g = (DataGridView)f.Controls.Find("dataGridView1", true)[0];
    }

    public void Dispose() { f.Dispose(); main.Dispose(); EssInfo.dqszPath = dqsz; }

    void Click(string button) { ((Button)f.Controls.Find(button, true)[0]).PerformClick(); }

    /// <summary>A row typed into the grid, "name=value" pairs.</summary>
    void Row(string cells)
    {
        int r = g.Rows.Add();
        foreach (string c in cells.Split(' ')) g[c.Split('=')[0], r].Value = c.Split('=')[1];
    }

    const string Kz1 = "类型=KZ1 构件分类=框架柱 名称=1层 数量=1 标高差=3000 收头=500 模式=600×600 角筋=4C25 bxmq=2C20 hxmq=2C20 保护层=35,35,35,35 箍筋=C10@100/200 jtlx=4C25+8C20 中间层上伸缩距=600 底部节点设置=500 顶部节点设置=1200";

    /// <summary>The grid's rows, the given columns joined by '|'.</summary>
    string[] Cells(params string[] cols) { return Enumerable.Range(0, g.RowCount - 1).Select(i => string.Join("|", cols.Select(c => "" + g[c, i].Value))).ToArray(); }

    void Menu(int col, int row, string text)
    {
        g.CurrentCell = g[col, row];
        Modal.Raise(g, "OnCellMouseDown", new DataGridViewCellMouseEventArgs(col, row, 5, 5, new MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)));
        ContextMenuStrip menu = (ContextMenuStrip)typeof(PillarForm).GetField("contextMenuStrip1", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).GetValue(f);
        Modal.Raise(menu, "OnItemClicked", new ToolStripItemClickedEventArgs(menu.Items.Cast<ToolStripItem>().First(x => x.Text == text)));
        menu.Close();
    }

    [Fact]
    public void Ticked_columns_go_to_the_detail_table()
    {
        Row(Kz1);
        Row(Kz1.Replace("KZ1", "KZ2"));
        g[g.ColumnCount - 1, 0].Value = "1";
        Click("tBoxButton_生成料表");
        // Twelve dowels staggered 500/1200 above 600 in the footing, then the hoops: Hn/6 zones at 100, 200 between.
        Assert.Equal(13, sent.Rows.Count);
        Assert.Equal("1层KZ1|1100|C25|10000|1", string.Join("|", sent.Rows[0].ItemArray.Take(5)));
        Assert.Equal("|560;560|C10|22|24", string.Join("|", sent.Rows[12].ItemArray.Take(5)));
        Assert.Equal(new[] { "1100", "2480" }, new[] { detail["Number11", 0].Value, detail["Number11", 12].Value });
    }

    [Fact]
    public void More_than_ten_columns_need_the_dongle()
    {
        for (int i = 0; i < 11; i++) Row(Kz1 + " 类型=KZ" + i);
        Modal.Press("OK");
        Click("tBoxButton_生成料表");
        Assert.Null(sent);
    }

    [Fact]
    public void Table_edited_filtered_found_and_replaced_undone_and_redone()
    {
        System.Threading.Thread.Sleep(500); // the window's first undo state is taken on a thread
        Row(Kz1);
        Row(Kz1.Replace("KZ1", "KZ2"));
        Modal.Raise(g, "OnCellEndEdit", new DataGridViewCellEventArgs(0, 1));
        g[0, 1].Value = "KZ3";
        Modal.Raise(g, "OnCellEndEdit", new DataGridViewCellEventArgs(0, 1));
        Click("tButton_undo");
        Assert.Equal(new[] { "KZ1", "KZ2" }, Cells("类型"));
        Click("tButton_rework");
        Assert.Equal(new[] { "KZ1", "KZ3" }, Cells("类型"));
        // Header click offers the column's values; choosing one hides the other rows.
        Modal.Raise(g, "OnColumnHeaderMouseClick", new DataGridViewCellMouseEventArgs(0, -1, 5, 5, new MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)));
        ComboBox filter = (ComboBox)f.Controls.Find("comboBox2", true)[0];
        filter.SelectedItem = "KZ3";
        Assert.Equal(new[] { false, true }, new[] { g.Rows[0].Visible, g.Rows[1].Visible });
        Menu(9, 0, "查找替换");
        Form seek = Application.OpenForms.OfType<Tool.SeekReplaceForm>().Single();
        seek.Controls.Find(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(60), true)[0].Text = "C25";
        seek.Controls.Find(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1676), true)[0].Text = "C28";
        ((Button)seek.Controls.Find(q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH.Ushn1vyok(1740), true)[0]).PerformClick();
        seek.Close();
        Assert.Equal(new[] { "4C28", "4C28" }, Cells("角筋"));
    }

    [Fact]
    public void Project_new_saved_as_opened_and_saved()
    {
        string file = Path.Combine(dir, "一号楼.PILLM");
        Modal.Reply(box => { Modal.FileDialog(file); box.Controls.OfType<Button>().First(b => b.Text == "OK").PerformClick(); });
        Click("tButton_new");
        Assert.Equal(file, f.Text);
        Row(Kz1);
        Click("tButton_save");
        Assert.Single(((DataTable)new Methods().BinaryDeserialize(file)).Rows);
        g.Rows.Clear();
        Modal.FileDialog(file);
        Click("tButton_open");
        Assert.Equal(new[] { "KZ1" }, Cells("类型"));
    }
}
