/*
 * Opens each tool window directly and checks what it leaves behind in the grid, in the drawing's
 * texts and lines, in layer states and on printed pages. A window opens either over a shown form
 * with an empty grid or over a drawing opened with CadDrawing.Open. Field and Texts read the
 * drawing's entities and are also used by ToolMenuTests. Pages renders a PrintDocument to bitmaps,
 * and Bars and Logo read those pixels back. Each test runs after Acad.NewBoFang in the
 * constructor, and Dispose puts back EssInfo.dqszPath, which the barcode test moves to a temporary
 * folder.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Printing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Publics;
using Xunit;
using H = q3uifC6dT931xg0UY6.KYJngMCOCJNSf8T7gH;

/// <summary>The tool windows, opened as the main window (and the column and floor windows) open them.</summary>
[Collection("CAD")]
public class ToolTests : IDisposable
{
    readonly Form main = new Form();
    readonly DataGridView dgv = new DataGridView { Dock = DockStyle.Fill };
    readonly string dqsz = EssInfo.dqszPath;

    public ToolTests()
    {
        main.Controls.Add(dgv);
        main.Show();
        Acad.NewBoFang();
    }

    public void Dispose() { main.Dispose(); EssInfo.dqszPath = dqsz; }

    static T Get<T>(Form f, string name) where T : Control { return (T)f.Controls.Find(name, true)[0]; }

    static void Click(Form f, string button) { Get<Button>(f, button).PerformClick(); }

    /// <summary>
    /// Entity lines are tab-separated key=value pairs. Matching on the key plus = keeps at from
    /// matching a longer key, and First throws when the key is absent; for example, key at on a
    /// line holding at=100,200 gives 100,200.
    /// </summary>
    internal static string Field(string entity, string key)
    {
        return entity.Split('\t').First(kv => kv.StartsWith(key + "=")).Substring(key.Length + 1);
    }

    /// <summary>The texts written on a layer, as "x,y text" with the point rounded.</summary>
    internal static string[] Texts(string layer)
    {
        // Each coordinate is rounded to a whole number, so at=4352.9,250 reads 4353,250;
        // Math.Round sends halves to the even neighbour.
        return CadDrawing.Entities().Where(l => l.StartsWith("AcDbText") && Field(l, "layer") == layer)
            .Select(l => string.Join(",", Field(l, "at").Split(',').Select(v => Math.Round(double.Parse(v)))) + " " + Field(l, "text")).ToArray();
    }

    /// <summary>
    /// Values are read row by row, skipping the new-row placeholder, so three rows of two cells
    /// give six strings.
    /// </summary>
    string[] Grid() { return dgv.Rows.Cast<DataGridViewRow>().Where(r => !r.IsNewRow).SelectMany(r => r.Cells.Cast<DataGridViewCell>().Select(c => "" + c.Value)).ToArray(); }

    Form Seek()
    {
        dgv.Columns.Add("A", "A");
        dgv.Columns.Add("B", "B");
        dgv.Rows.Add("C12@150", "KL1");
        dgv.Rows.Add("C14@200", "C12@150");
        dgv.Rows.Add("", "C12@100");
        // With the current cell on KL1, the window opens with KL1 in its find box.
        dgv.CurrentCell = dgv[1, 0];
        Form f = new Tool.SeekReplaceForm(dgv);
        f.Show();
        return f;
    }

    [Fact]
    public void Find_walks_down_each_column_then_replace_changes_the_cell_or_the_whole_column()
    {
        Form f = Seek();
        ComboBox find = Get<ComboBox>(f, H.Ushn1vyok(60)), with = Get<ComboBox>(f, H.Ushn1vyok(1676));
        Assert.Equal("KL1", find.Text);
        find.Text = "C12@150";
        Click(f, H.Ushn1vyok(1656));
        // CurrentCellAddress is (column, row), so column 0 is searched down to its end before
        // column 1.
        Assert.Equal(new Point(0, 0), dgv.CurrentCellAddress);
        Click(f, H.Ushn1vyok(1656));
        Assert.Equal(new Point(1, 1), dgv.CurrentCellAddress);
        with.Text = "C12@200";
        Click(f, H.Ushn1vyok(1712));
        find.Text = "C12";
        with.Text = "D12";
        Click(f, H.Ushn1vyok(1740));
        // Replacing across the column changes only column 1: C12@200 and C12@100 become D12@200
        // and D12@100, while C12@150 in column 0 stays.
        Assert.Equal(new[] { "C12@150", "KL1", "C14@200", "D12@200", "", "D12@100" }, Grid());
        Assert.Equal(new Point(1, 2), dgv.CurrentCellAddress);
        f.Dispose();
    }

    /// <summary>
    /// The cases are an empty term, an empty replacement, and a term found in no cell. Each one
    /// shows a message box and changes nothing.
    /// </summary>
    [Theory]
    [InlineData("", "D12", 1712)]
    [InlineData("C12", "", 1740)]
    [InlineData("Z9", "D12", 1712)]
    [InlineData("Z9", "D12", 1740)]
    public void Replace_without_a_term_or_a_match_says_so_and_leaves_the_grid(string term, string by, int button)
    {
        Form f = Seek();
        string[] before = Grid();
        Get<ComboBox>(f, H.Ushn1vyok(60)).Text = term;
        Get<ComboBox>(f, H.Ushn1vyok(1676)).Text = by;
        bool told = false;
        Modal.Reply(box => { told = true; box.Close(); });
        Click(f, H.Ushn1vyok(button));
        Assert.True(told);
        Assert.Equal(before, Grid());
        f.Dispose();
    }

    /// <summary>Draws a document's pages as the print system asks for them, on white bitmaps.</summary>
    static List<Bitmap> Pages(PrintDocument doc)
    {
        // OnPrintPage is protected, so it is called by reflection on 850 by 1100 bitmaps with a
        // 40-pixel margin. The loop ends when no more pages are asked for, or at 10 pages, so a
        // document that never finishes cannot hang the test.
        MethodInfo onPrintPage = typeof(PrintDocument).GetMethod("OnPrintPage", BindingFlags.NonPublic | BindingFlags.Instance);
        List<Bitmap> pages = new List<Bitmap>();
        PrintPageEventArgs e;
        do
        {
            Bitmap page = new Bitmap(850, 1100);
            Graphics g = Graphics.FromImage(page);
            g.Clear(Color.White);
            pages.Add(page);
            e = new PrintPageEventArgs(g, new Rectangle(40, 40, 770, 1000), new Rectangle(0, 0, 850, 1100), doc.DefaultPageSettings);
            onPrintPage.Invoke(doc, new object[] { e });
        } while (e.HasMorePages && pages.Count < 10);
        return pages;
    }

    /// <summary>A barcode read along a pixel row: N for a narrow bar or gap, W for a wide one.</summary>
    static string Bars(Bitmap page, int x, int y)
    {
        // Light pixels are skipped first, so the first run read is a bar.
        string bars = "";
        while (page.GetPixel(x, y).R > 128) x++;
        while (true)
        {
            bool dark = page.GetPixel(x, y).R < 128;
            int w = 0;
            // A run one pixel wide is N and anything wider is W. A light run wider than 5 is the
            // blank space after the barcode and ends the reading.
            for (; (page.GetPixel(x, y).R < 128) == dark; x++) w++;
            if (!dark && w > 5) return bars;
            bars += w > 1 ? "W" : "N";
        }
    }

    /// <summary>
    /// Cards sit in two columns 400 apart and five rows 220 apart; card 3 is sampled at 480,272. A
    /// blue pixel there means the logo was drawn.
    /// </summary>
    static bool Logo(Bitmap page, int card) { Color c = page.GetPixel(80 + 400 * (card % 2), 52 + 220 * (card / 2)); return c.B > 200 && c.R < 50; }

    [Fact]
    public void Barcode_tags_come_ten_a_page_with_the_prefixed_number_in_Code39()
    {
        string dir = Path.Combine(Path.GetTempPath(), "rebar-tests", Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(dir);
        string logo = Path.Combine(dir, "logo.bmp");
        using (Bitmap b = new Bitmap(160, 50))
        {
            using (Graphics g = Graphics.FromImage(b)) g.Clear(Color.Blue);
            b.Save(logo, ImageFormat.Bmp);
        }
        EssInfo.dqszPath = dir + Path.DirectorySeparatorChar;
        // The logo chosen in an earlier session.
        new Methods().BinarySerialize(EssInfo.dqszPath + "Tool.set", new Tool.ToolSetup { logo_yctm = logo });
        Form f = new Tool.BarcodeCardForm();
        f.Show();
        foreach (string kv in "textBox_bt=Tags textBox_xm=Project textBox_bhqz=P textBox_qzbh=1-25".Split(' ')) Get<TextBox>(f, kv.Split('=')[0]).Text = kv.Split('=')[1];
        // After the preview the window is disposed, yet its document can still be read through the
        // pdDocument field.
        Assert.Contains("ProjectTags", OutputTests.Printed(() => Click(f, "打印预览")));
        Assert.True(f.IsDisposed);
        List<Bitmap> pages = Pages((PrintDocument)typeof(Tool.BarcodeCardForm).GetField("pdDocument", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(f));
        // Tags 1 to 25 at ten a page fill pages of 10, 10 and 5, so on the third page only cards 0
        // to 4 have a logo.
        Assert.Equal(3, pages.Count);
        Assert.True(Enumerable.Range(0, 10).All(card => Logo(pages[0], card)));
        Assert.Equal(new[] { true, true, true, true, true, false }, Enumerable.Range(0, 6).Select(card => Logo(pages[2], card)));
        string star = "NWNNWNWNN", p = "NNWNWNNWN", zero = "NNNWWNWNN", one = "WNNWNNNNW";
        // Code 39 writes each character as nine elements, three of them wide, with a narrow gap
        // between characters. The first tag reads *P0001*: the prefix P and the number 1 in four
        // digits, between start and stop stars.
        Assert.Equal(string.Join("N", star, p, zero, zero, zero, one, star), Bars(pages[0], 85, 165));
        Form again = new Tool.BarcodeCardForm();
        again.Show();
        // A new window shows the range 1-25 again, so the entered values carry over to the next
        // window.
        Assert.Equal("1-25", Get<TextBox>(again, "textBox_qzbh").Text);
        again.Dispose();
    }

    [Fact]
    public void Ascending_numbers_go_at_each_picked_point_until_the_pick_is_cancelled()
    {
        CadDrawing.Open("", "point 100,200", "point 900,200");
        Tool.AscendNumber f = new Tool.AscendNumber();
        f.g_setup = new GlobalSetup();
        f.Show();
        Get<TextBox>(f, "textBox_qz").Text = "Z-";
        Get<TextBox>(f, "textBox_qsbh").Text = "5";
        Click(f, "开始编号");
        Assert.Equal(new[] { "100,200 Z-5", "900,200 Z-6" }, Texts("0"));
        // The two points get Z-5 and Z-6, and the start box moves on to 7 for the next run.
        Assert.Equal("7", Get<TextBox>(f, "textBox_qsbh").Text);
        f.Dispose();
    }

    [Fact]
    public void Beams_of_one_name_share_a_number_and_their_count()
    {
        CadDrawing.Open("AcDbText|at=0,0|height=250|text=KL1 300x600\nAcDbText|at=4000,0|height=250|text=KL1 300x600\n" +
            "AcDbText|at=8000,0|height=250|text=KL2 250x500\nAcDbText|at=2000,3000|height=250|text=L1 200x400\n", "select all");
        Tool.GirderNumber f = new Tool.GirderNumber();
        f.g_setup = new GlobalSetup();
        f.Show();
        // Numbers follow the beam name, not the position: KL2, written first from the right, is
        // 2#, and L1 gets no number on this layer.
        Click(f, "开始编号");
        // Right to left, the count 352 (two characters of 300 / 1.7) after the number, one text height up.
        Assert.Equal(new[] { "8000,250 2#", "8352,250 (1P)", "4000,250 1#", "4352,250 (2P)", "0,250 1#", "352,250 (2P)" }, Texts("主编号"));
        f.Dispose();
    }

    [Fact]
    public void Layers_picked_from_the_drawing_are_turned_off_on_and_kept_alone()
    {
        CadDrawing.Open("AcDbText|layer=梁|at=0,0|text=KL1\nAcDbLine|layer=柱|from=0,0|to=0,3000\nAcDbLine|layer=轴线|from=0,0|to=9000,0\n", "select 1,2");
        Tool.LayerControl f = new Tool.LayerControl();
        f.g_setup = new GlobalSetup();
        f.Show();
        Func<string> off = () => string.Join(",", ToCAD.Drawing.Write().Split('\n').Where(l => l.EndsWith("on=0")).Select(l => Field(l, "name")));
        Click(f, "拾取图层");
        // The box lists the picked layers as 柱,梁. Closing the others then turns off the remaining
        // layers, 0 and 轴线.
        Assert.Equal("柱,梁", Get<TextBox>(f, "textBox_tc").Text);
        Click(f, "关闭其他");
        Assert.Equal("0,轴线", off());
        Click(f, "全部打开");
        Click(f, "关闭图层");
        Assert.Equal("梁,柱", off());
        f.Dispose();
    }

    [Fact]
    public void Bar_symbols_are_replaced_in_the_picked_texts()
    {
        // An AcDbMText is changed as well as an AcDbText.
        CadDrawing.Open("AcDbText|at=0,0|text=%%13212@150\nAcDbMText|at=0,500|text=4%%13120\n", "select all");
        Form f = new Tool.ReplaceSymbol();
        f.Show();
        Get<TextBox>(f, "textBox_fh2").Text = "%%131";
        Get<TextBox>(f, "textBox_fh3").Text = "%%132";
        Click(f, "替换");
        Assert.Equal(new[] { @"\U+0394H12@150", @"4\U+03A620" }, CadDrawing.Entities().Select(l => Field(l, "text")));
        f.Dispose();
    }

    [Fact]
    public void A_spacing_text_joins_the_bar_label_on_its_left_whichever_comes_first()
    {
        CadDrawing.Open("AcDbText|at=500,0|height=100|text=C8@150(2)\nAcDbText|at=1000,0|height=100|text=@200\n" +
            "AcDbText|at=1000,2000|height=100|text=@250\nAcDbText|at=500,2000|height=100|text=C10@100(4)\n", "select all");
        Form f = new Tool.PeiCyvatixHeiBingForm();
        f.Show();
        Click(f, "开始合并");
        // In the lower row the label comes first, and in the upper row the spacing does. Both
        // joins land in the label and empty the spacing text, and the progress bar ends at the
        // count of 4 texts.
        Assert.Equal(new[] { "C8@150(2)@200", "", "", "C10@100(4)@250" }, CadDrawing.Entities().Select(l => Field(l, "text")));
        Assert.Equal(4, f.Controls.OfType<ProgressBar>().Single().Value);
        f.Dispose();
    }

    [Fact]
    public void The_CAD_palette_draws_span_thirds_shows_picked_lengths_and_tables_and_asks_the_dongle_before_a_command()
    {
        // The picks use the answers in order: the table, then a span from 0 to 3000 followed by
        // cancel, then two pairs of points for lengths.
        CadDrawing.Open("AcDbLine|from=0,0|to=0,1000\nAcDbLine|from=1000,0|to=1000,1000\nAcDbLine|from=2000,0|to=2000,1000\n" +
            "AcDbLine|from=0,0|to=2000,0\nAcDbLine|from=0,500|to=2000,500\nAcDbLine|from=0,1000|to=2000,1000\n" +
            "AcDbText|at=100,600|height=100|text=KZ1\nAcDbText|at=1100,600|height=100|text=C20\n" +
            "AcDbText|at=100,100|height=100|text=KZ2\nAcDbText|at=1100,100|height=100|text=C22\n",
            "select all", "point 0,0", "point 3000,500", "cancel", "point 0,0", "point 0,2480", "point 100,100", "point 4100,300");
        dgv.Columns.Add("工程名称", "工程名称");
        dgv.Rows.Add("Z1");
        Tool.CadToolForm f = new Tool.CadToolForm(dgv);
        f.g_setup = new GlobalSetup();
        f.Show();
        Func<string> shown = () => Application.OpenForms.OfType<Tool.wenbenkuangForm>().Last().Controls[0].Text;
        Click(f, "拾取表数据");
        // Cells are joined with a tab along a row and CRLF between rows, read from the 2 by 2
        // table that the six lines form.
        Assert.Equal("KZ1\tC20\r\nKZ2\tC22\r\n", shown());
        Click(f, "标注跨数三分线");
        // Skip(10) passes over the ten entities of the opened drawing. The span 0 to 3000 gets
        // third lines at 1000 and 2000, plus geometry lines at 750 and 2250, a quarter in from
        // each end.
        Assert.Equal(new[] { "3分线始终 1000,-1000 1000,1000", "3分线中间 2000,-1000 2000,1000", "几何线 750,-1000 750,1000", "几何线 2250,-1000 2250,1000" },
            CadDrawing.Entities().Skip(10).Where(l => l.StartsWith("AcDbLine")).Select(l => Field(l, "layer") + " " + Field(l, "from") + " " + Field(l, "to")));
        Assert.Equal(new[] { "1185,50 1" }, Texts("3分线中间"));
        Click(f, "拾取长度数据");
        // The first pair is 2480 apart in y. The second gives 4000, the x difference, not the
        // straight distance of about 4005.
        Assert.Equal("2480;\t4000", shown());
        dgv.CurrentCell = dgv[0, 0];
        bool refused = false;
        Modal.Reply(box => { refused = true; box.Close(); });
        // The command is refused with a message box, and nothing is sent to the drawing.
        Click(f, "柱料表ToCAD");
        Assert.True(refused);
        Assert.Empty(ToCAD.Drawing.Commands);
        // Every text window still open from the picks is closed.
        foreach (Form t in Application.OpenForms.OfType<Tool.wenbenkuangForm>().ToArray()) t.Dispose();
        f.Dispose();
    }
}
