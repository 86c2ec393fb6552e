/*
 * Checks how List_diagram reads and rounds a sketch string, how a MingXiBiao grid computes length
 * and weight, that TableSetup saves and loads under another culture, and how the table and tag
 * printers count pages. xUnit makes a new instance for each test, so every test starts from a
 * fresh TableSetup. The CAD collection keeps these tests from running alongside the other classes
 * that share the same global objects.
 */
using System.Drawing;
using System.Windows.Forms;
using DataTables;
using Ediagram;
using Xunit;

/// <summary>The rules the grid, print and export jobs of 002 rest on.</summary>
[Collection("CAD")]
public class DataTablesTests
{
    /// <summary>
    /// The parts are split by '|'. The data part gives the lengths 100~400 and 400 and the joint
    /// entry that the first test reads back.
    /// </summary>
    const string Sketch = "10,20,170,20+p162,20,178,36|90,2+150,26|100~400;400;③②|A+B|45";

    readonly TableSetup setup = new TableSetup();

    public DataTablesTests()
    {
        setup.SetValue(setup);
    }

    MingXiBiao Grid(int rows, int height)
    {
        MingXiBiao grid = new MingXiBiao { t_setup = setup };
        grid.NewTable();
        for (int i = 0; i < rows; i++) grid.Rows[grid.Rows.Add()].Height = height;
        return grid;
    }

    [Fact]
    public void A_sketch_gives_its_lengths_joints_and_the_length_range_of_its_formula()
    {
        Assert.Equal(new[] { "100~400", "400" }, List_diagram.GetAllCdu(Sketch));
        Assert.Equal(new[] { "③②" }, List_diagram.GetAllJtou(Sketch));
        Assert.True(List_diagram.HasDbu(Sketch));
        // A+B is taken at each end of the range: 100 + 400 = 500 and 400 + 400 = 800.
        Assert.Equal("500~800", List_diagram.CalLength(List_diagram.ExRead(Sketch), "12")[1]);
        // With step 5, each plain length rises to the next multiple (248 to 250, 3003 to 3005),
        // while 200*3 and the word entry stay as they are.
        Assert.Equal("L|P|250;3005;200*3;外缩|A+B|45", List_diagram.Quzheng_Jiantu("L|P|248;3003;200*3;外缩|A+B|45", 5));
    }

    [Fact]
    public void The_grid_version_measures_the_sketch_and_weighs_the_range_midpoint()
    {
        MingXiBiao grid = Grid(1, 45);
        grid["cm", 0].Value = "BL40X4";
        grid["图片内容", 0].Value = Sketch;
        grid["iSetQty", 0].Value = "2*3";
        // The range midpoint (500 + 800) / 2 = 650 and the count 2*3 = 6 make 3.9 m of bar; at
        // about 1.02 kg per metre this gives 3.98.
        grid.Length_WeightCompute(grid, 0, 0);
        Assert.Equal("500~800", grid["co2", 0].Value);
        Assert.Equal("3.98", grid["pz", 0].Value);
    }

    [Fact]
    public void An_inner_size_subtracts_the_looked_up_width_and_a_range_spreads_over_the_layers()
    {
        setup.Has_jsdkj["200"] = "63";
        // The row goes into the shared global table, so the finally removes it before any other
        // test reads that table.
        System.Data.DataRow r = Publics.GlobalSetup.jiantu0.Rows.Add("T1", "(jgwid)");
        // The width looked up for 200 is subtracted: 200 - 63 = 137.
        try { Assert.Equal("(137)", new MingXiBiao { t_setup = setup }.bianjiaojiegou("T1", "200", Sketch)); }
        finally { Publics.GlobalSetup.jiantu0.Rows.Remove(r); }
        // The range 100~400 over 3 layers gives start 100, step (400 - 100) / 3 = 100, and the
        // layer count 3.
        Assert.Equal("100 0 0 0 100 3", new MingXiBiao { t_setup = setup }.jisuansuochi("100~400 0 0 0 0 0", 3));
    }

    [Fact]
    public void Settings_saved_under_a_comma_decimal_culture_load_back()
    {
        System.Globalization.CultureInfo culture = System.Threading.Thread.CurrentThread.CurrentCulture;
        string path = System.IO.Path.GetTempFileName();
        // Culture and temp file are restored in finally, so a failed assert leaves neither behind.
        try
        {
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo("de-DE");
            setup.Djxs = 1.5f;
            setup.Lb_xlcdqztz = 3;
            setup.XmlSerialize(path, setup);
            TableSetup read = setup.XmlDeserialize(path);
            Assert.Equal(new[] { 1.5f, 3 }, new[] { read.Djxs, read.Lb_xlcdqztz });
        }
        finally { System.Threading.Thread.CurrentThread.CurrentCulture = culture; System.IO.File.Delete(path); }
    }

    [Fact]
    public void The_table_printer_counts_pages_and_prints_a_page_range()
    {
        Print_Table printer = new Print_Table { t_setup = setup, dgvPrint = Grid(50, 45), HeadText = "a;b;c", PWidth = 827, PHeigh = 1169 };
        printer.HeadTextSplit();
        printer.ComputeTotalPage();
        Assert.Equal(3, printer.totalPage);
        printer.staPage = 2;
        printer.endPage = 3;
        printer.YeMaFanWei();
        Assert.Equal(29, printer.dgvPrint.RowCount - 1);
    }

    [Fact]
    public void The_tag_printer_puts_one_tag_a_page_unless_a_layout_is_set()
    {
        Print_Card3 printer = new Print_Card3 { t_setup = setup, dgvPrint = Grid(50, 45) };
        printer.ComputeTotalPage();
        Assert.Equal(new[] { 1, 50 }, new[] { printer.geshu, printer.totalPage });
        setup.Lb_lpbj = "标准0_2_3";
        printer.ComputeTotalPage();
        // This layout gives 6 tags a page, so 50 rows need 9 pages, since 8 pages hold only 48.
        Assert.Equal(new[] { 6, 9 }, new[] { printer.geshu, printer.totalPage });
        Print_Card2 cards = new Print_Card2 { t_setup = setup, dgvPrint = Grid(10, 45) };
        cards.ComputeTotalPage();
        Assert.Equal(1, cards.totalPage);
    }
}
