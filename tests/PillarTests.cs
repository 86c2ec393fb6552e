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
    readonly DetailTable table;
    readonly string dir = Path.Combine(Path.GetTempPath(), "rebar-pillar", System.Guid.NewGuid().ToString("N"));
    readonly string dqsz = EssInfo.dqszPath;
    DataTable sent;
    PillarForm f;
    DataGridView g;

    public PillarTests()
    {
        table = MainWindow.Show(main, detail, "8=0.395 10=0.617 20=2.47 25=3.85");
        table.t_setup.Has_gkcd["10"] = "24";
        Acad.NewBoFang();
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
        g[g.ColumnCount - 1, 0].Value = true;
        Click("tBoxButton_生成料表");
        // Twelve dowels staggered 500/1200 above 600 in the footing, then the hoops: Hn/6 zones at 100, 200 between.
        Assert.Equal(13, sent.Rows.Count);
        Assert.Equal("1层KZ1|1100|C25|10000|1", string.Join("|", sent.Rows[0].ItemArray.Take(5)));
        Assert.Equal("|560;560|C10|22|24", string.Join("|", sent.Rows[12].ItemArray.Take(5)));
        Assert.Equal(new[] { "1100", "2480" }, new[] { detail["Number11", 0].Value, detail["Number11", 12].Value });
    }

    [Fact]
    public void Concealed_column_ties_with_their_count_after_a_comma_are_listed()
    {
        Row(Kz1 + " 暗柱筋=矩300x500,2*");
        g[g.ColumnCount - 1, 0].Value = true;
        // The row carries its kind (拉筋) where a part code goes, which the detail table refuses; the rows sent are checked.
        Modal.Press("OK");
        Click("tBoxButton_生成料表");
        // 300×500 less the 20 cover each side; the hoop count 24, twice.
        Assert.Equal("|260,460|C10|拉筋|48", string.Join("|", sent.Rows[sent.Rows.Count - 1].ItemArray.Take(5)));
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
        // 另存为 offers the project's name without its extension.
        string name = null;
        Modal.Reply(box =>
        {
            name = Modal.FileName(box).Text;
            Modal.Flat(box).OfType<Button>().First(b => b.Text == "Cancel").PerformClick();
        });
        Click("tButton_saveas");
        Assert.Equal("一号楼", name);
    }

    [Fact]
    public void Counts_and_numbers_picked_in_CAD_become_rows()
    {
        CadDrawing.Open("AcDbText|at=0,0|height=300|text=KZ1 1层\nAcDbText|at=1000,0|height=300|text=KZ1\nAcDbText|at=2000,0|height=300|text=KZ2", "select all", "string");
        Click("tBoxButton_统计数量");
        Assert.Equal(new[] { "KZ1|2", "KZ2|1" }, Cells("类型", "数量").OrderBy(x => x));
        // 拾取编号: a label and the number text beside it.
        CadDrawing.Open("AcDbText|at=0,0|height=300|text=KZ筋配\nAcDbText|at=200,100|height=200|text=不3", "select all");
        Click("tBoxButton_拾取编号");
        Assert.Equal("KZ筋配不3|1", Cells("类型", "数量").Last());
    }

    [Fact]
    public void Joint_heights_dragged_in_the_length_window_are_written_back()
    {
        Row(Kz1);
        g.CurrentCell = g[0, 0];
        Click("tBoxButton_柱筋长度");
        Form zja = Application.OpenForms.OfType<Form_zja>().Single();
        Panel p = zja.Controls.OfType<Panel>().Single();
        p.Refresh();
        float bl = System.Math.Min((p.Width - 40f) / 3000, p.Height / 2100f);
        // Press on the lower joint (500 up the first bar) and drag it to 900.
        Modal.Raise(p, "OnMouseDown", new MouseEventArgs(MouseButtons.Left, 1, (int)(20 + 450 * bl), (int)(600 * bl), 0));
        Modal.Raise(p, "OnMouseMove", new MouseEventArgs(MouseButtons.Left, 0, (int)(20 + 900 * bl), (int)(600 * bl), 0));
        zja.Controls.OfType<Button>().Single().PerformClick();
        zja.Close();
        // To the nearest 10 mm the window can show at its scale.
        Assert.InRange(int.Parse("" + g["底部节点设置", 0].Value), 880, 920);
        Assert.Equal("1200", g["顶部节点设置", 0].Value);
    }

    [Fact]
    public void Settings_edited_are_saved_and_read_by_the_next_window()
    {
        Modal.Reply(box =>
        {
            DataGridView s = box.Controls.OfType<DataGridView>().Single();
            s[1, s.Rows.Cast<DataGridViewRow>().First(r => "" + r.Cells[0].Value == "mgcs").Index].Value = "30,35,40,45";
            box.Controls.OfType<Button>().Single().PerformClick();
        });
        Click("tButton_setup");
        Assert.Equal("30,35,40,45", ((PillarSetup)new Methods().BinaryDeserialize(dir + "/PillarSetup.set")).mgcs);
        // 生成料表 fills an empty anchorage cell from the settings.
        Row(Kz1.Replace(" 保护层=35,35,35,35", ""));
        Click("tBoxButton_生成料表");
        Assert.Equal("30,35,40,45", Cells("保护层").Single());
    }

    [Fact]
    public void Bars_listed_in_the_data_window_are_written_back_to_the_row()
    {
        Row(Kz1);
        g.CurrentCell = g[0, 0];
        Click("tBoxButton_查看数据");
        Form cksj = Application.OpenForms.OfType<Form_cksj>().Single();
        DataGridView bars = cksj.Controls.OfType<DataGridView>().Single();
        // Corner, two B-side, corner, two H-side ... twelve bars round the section.
        Assert.Equal(13, bars.RowCount);
        Assert.Equal("C25|C20|C20|C25", string.Join("|", Enumerable.Range(0, 4).Select(i => bars["T_jiao", i].Value)));
        bars["T_qjgs", 1].Value = "C22";
        ((ToolStripButton)((ToolStrip)cksj.Controls.OfType<ToolStrip>().Single()).Items.Cast<ToolStripItem>().First(i => i.Text == "写入柱表")).PerformClick();
        Assert.Equal("C25+C22+C20+C25+C20+C20+C25+C20+C20+C25+C20+C20", Cells("ZJGZC").Single());
    }

    [Fact]
    public void Side_bar_marks_and_an_edited_support_list_survive_the_data_window()
    {
        Row(Kz1 + " ZJCJCJ=3#+5#");
        g.CurrentCell = g[0, 0];
        Click("tBoxButton_查看数据");
        Form cksj = Application.OpenForms.OfType<Form_cksj>().Last();
        DataGridView bars = cksj.Controls.OfType<DataGridView>().Single();
        Assert.Equal(new[] { "1", "1" }, new[] { "" + bars["ZJCJCJ", 2].Value, "" + bars["ZJCJCJ", 4].Value });
        // The defaults alternate 500/1200 (底部/顶部节点设置); two swapped keep two values but are an edit.
        bars["bczc", 0].Value = "1200";
        bars["bczc", 1].Value = "500";
        ((ToolStripButton)cksj.Controls.OfType<ToolStrip>().Single().Items.Cast<ToolStripItem>().First(i => i.Text == "写入柱表")).PerformClick();
        cksj.Close();
        Assert.Equal("1200+500+500+1200+500+1200+500+1200+500+1200+500+1200|3#+5#", Cells("bczc", "ZJCJCJ").Single());
    }

    [Fact]
    public void Column_picked_from_its_detail_in_CAD_joins_the_table()
    {
        f.g_setup.yjgfh = "%%130"; f.g_setup.ejgfh = "%%131"; f.g_setup.sjgfh = "%%132"; f.g_setup.sijgfh = "%%133";
        CadDrawing.Open("AcDbText|at=0,0|height=250|text=KZ101\nAcDbText|at=0,-400|height=250|text=600-650\nAcDbText|at=0,-800|height=250|text=4%%13225\n"
            + "AcDbText|at=0,-1200|height=250|text=%%13210@100/200\nAcDbText|at=0,-1600|height=250|text=3%%13220\nAcDbText|at=0,-2000|height=250|text=2%%13220",
            "select 2", "point 0,0", "point 300,0", "select 1,2,3,4,5,6");
        string[] boxes = null;
        Modal.Reply(box =>
        {
            System.Func<string, Control> c = n => box.Controls.Find(n, true)[0];
            ((Button)c("大样比例")).PerformClick();
            ((Button)c("拾取数据")).PerformClick();
            boxes = "textBox_dybl textBox_zhuhao textBox_jiemian textBox_jiaojin textBox_B textBox_H textBox_gj1".Split(' ').Select(n => c(n).Text).ToArray();
            ((Button)c("加入柱表")).PerformClick();
            Modal.FileDialog(Path.Combine(dir, "柱.PILLM"));
            box.Close();
        });
        Click("tBoxButton_拾取数据");
        // The scale is the size text over the measured line: 600 / 300.
        Assert.Equal("2|KZ101|600×650|4C25|3C20|2C20|C10@100/200", string.Join("|", boxes));
        Assert.Equal("KZ101|600×650|4C25|3C20|2C20|5/4|C10@100/200|1", Cells("类型", "模式", "角筋", "bxmq", "hxmq", "组合信息", "箍筋", "数量").Single());
        Assert.Single(((DataTable)new Methods().BinaryDeserialize(Path.Combine(dir, "柱.PILLM"))).Rows);
    }

    [Fact]
    public void Levels_sorted_analysed_drawn_adjusted_and_picked_back()
    {
        string lv = "模式=600×600(300×300) 角筋=4C25 bxmq=3C20 hxmq=3C20 保护层=35,35,35,35 底部节点设置=500 顶部节点设置=1200 标高差=3000 收头=1200 ZJZDMC=15";
        Row(lv + " 名称=L1 部位=墩台底 序号=1");
        Row(lv + " 名称=L2 部位=二层 序号=2");
        Row(lv.Replace("3C20", "2C20").Replace("600×600(300×300)", "500×500(250×250)") + " 名称=L3 部位=三层 序号=3");
        for (int i = 0; i < 3; i++) g[0, i].Value = "KZ1 1.1.1";
        g.CurrentCell = g[0, 0];
        Click("tBoxButton_变化处理");
        Form bh = Application.OpenForms.OfType<Form_bhsjcl>().Single();
        System.Func<string, Button> c = n => (Button)bh.Controls.Find(n, true)[0];
        bh.Controls.Find("textBox_jmtzg", true)[0].Text = "1a"; // a slip in the height box is not taken
        CheckBox sort = (CheckBox)bh.Controls.Find("checkBox_abhpl", true)[0];
        sort.Checked = false;
        sort.Checked = true;
        c("检查是否顶层").PerformClick();
        Assert.Equal(new[] { "0001|墩台底", "0002|二层", "0003|墩台顶" }, Cells("序号", "部位"));
        // Level 2 goes on into level 3, where a face has one side bar fewer: its bars listed, their
        // upper lengths, the anchored bar marked.
        c("自动分析数据").PerformClick();
        Assert.Equal("C25+C20+C20+C20+C25+C20+C20+C20+C25+C20+C20+C20+C25+C20+C20+C20", g["ZJGZC", 1].Value);
        Assert.StartsWith("500+1200+-1200+", "" + g["sczc", 1].Value);
        // Joints on the level's top, one a bar, the first one too.
        Assert.Equal("$${$$${$$${$$${$", g["GYD_ZJJTBL", 1].Value);
        CadDrawing.Open("", "point 0,0");
        c("绘制柱大样").PerformClick();
        string[] e = CadDrawing.Entities();
        // One section a level below the top, each bar labelled with its joint (上标/下标) and its number in the text height.
        Assert.Equal(2, e.Count(x => x.Contains("text=KZ1 1.1.1L")));
        int label = System.Array.FindIndex(e, x => x.EndsWith("text=KZ1 1.1.1L2")) + 1;
        string labels = string.Join(",", Enumerable.Range(label + 4, 16));
        CadDrawing.Open(string.Join("\n", e), "integer 1", "select " + (label + 5), "integer 0", "entity " + label, "select " + labels, "select " + labels, "cancel");
        c("数据调整").PerformClick();
        Assert.Contains("text=20下标", CadDrawing.Entities()[label + 4]);
        // Picked back: the second bar now joins low, at the upper level's 500.
        c("拾取到柱表").PerformClick();
        Assert.StartsWith("500+500+500+1200+", "" + g["sczc", 1].Value);
        // The first pick's per-bar lengths are kept too, though every bar bears one of the two marks.
        Assert.StartsWith("500+500+500+1200+", "" + g["bczc", 1].Value);
        // A label that does not start with its bar size is reported, once for each of the two picks.
        string[] now = CadDrawing.Entities();
        now[label + 4] = now[label + 4].Replace("text=20", "text=XX");
        CadDrawing.Open(string.Join("\n", now), "entity " + label, "select " + labels, "select " + labels, "cancel");
        var captions = new System.Collections.Generic.List<string>();
        System.Action<Form> ok = null;
        ok = box => { captions.Add(box.Text); if (captions.Count < 2) Modal.Reply(ok); box.Controls.OfType<Button>().First().PerformClick(); };
        Modal.Reply(ok);
        c("拾取到柱表").PerformClick();
        Assert.Equal(new[] { "桩柱墩台", "桩柱墩台" }, captions);
        Modal.Press("Yes");
        c("删除分析数据").PerformClick();
        Assert.Equal("", g["GYD_ZJJTBL", 1].Value);
    }
}
