/*
 * Tests the detail table's outputs on a standalone form. The constructor builds a detail grid and
 * a cover grid, loads three rows from a seven-column DataTable and fills the cover from the weight
 * statistics; xUnit builds a new instance per test, and Dispose closes the form. Print tests go
 * through Printed, which answers the print dialog and its preview with nested Modal.Reply calls,
 * then polls ~/PDF for the new file and reads it with pdftotext. Excel exports are read back with
 * NPOI through Sheet and Row.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using DataTables;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using Xunit;

/// <summary>
/// The detail table's outputs as the main window calls them: the cover and statistics, printing
/// (to the CUPS PDF queue, whose files land in ~/PDF), and the PDF, Excel and image exports.
/// </summary>
[Collection("CAD")]
public class OutputTests : IDisposable
{
    readonly Form form = new Form();
    /// <summary>
    /// The detail grid fills the form and the cover grid sits at the bottom; both stay on the form
    /// so they are laid out and drawn.
    /// </summary>
    readonly DataGridView dgv = new DataGridView { Dock = DockStyle.Fill }, cover = new DataGridView { Dock = DockStyle.Bottom };
    readonly DetailTable table = new DetailTable();
    readonly TableSetup setup = new TableSetup();
    readonly Document doc = new Document();
    /// <summary>
    /// The title-block fields passed to the cover, print and PDF calls; the cover print shows the
    /// third as its 工程部位.
    /// </summary>
    readonly string[] data = { "B-01", "一号楼", "三层-梁", "按图", "", "2024/05/01" };
    readonly ToolStripProgressBar bar = new ToolStripProgressBar();

    public OutputTests()
    {
        setup.SetValue(setup);
        // The table and the document share one settings object, so a change such as Xszgs = false
        // is seen by both.
        table.t_setup = doc.t_setup = setup;
        form.Controls.Add(dgv);
        form.Controls.Add(cover);
        // NewTable comes before CurrentDataGridView, in the same order as MainWindow.Show.
        table.NewTable(dgv, 16);
        table.CurrentDataGridView(dgv, 16);
        form.Show();
        DataTable dt = new DataTable();
        for (int i = 0; i < 7; i++) dt.Columns.Add();
        // Columns are unnamed and filled by position. "2*5" is the first row's count, which the
        // cover totals as 10.
        dt.Rows.Add("KL1", "100;3000;100", "1L40X4", "12222", "2*5", "", "");
        dt.Rows.Add("KL2", "3000", "1L40X4", "10000", "4", "", "");
        dt.Rows.Add("", "1500", "1L50X5", "10000", "4", "", "");
        table.ToDetailTable(dgv, dt, null);
        // The cover is built from the grid as filled, with an empty name.
        doc.ToCover(doc.WeightStatistics("", new Publics.Methods().DataGridViewToDataTable(dgv)), cover);
    }

    public void Dispose() { form.Dispose(); }

    static string Rows(DataGridView g)
    {
        // Only visible columns are joined, and the grid's last row is left out. Rows are separated
        // by spaces and cells by '|'.
        return string.Join(" ", Enumerable.Range(0, g.RowCount - 1).Select(r => string.Join("|", g.Columns.Cast<DataGridViewColumn>().Where(c => c.Visible).Select(c => "" + g[c.Index, r].Value))));
    }

    static string Run(string exe, string args)
    {
        ProcessStartInfo si = new ProcessStartInfo(exe, args) { UseShellExecute = false, RedirectStandardOutput = true };
        using (Process p = Process.Start(si))
        {
            // All output is read before WaitForExit, so a full output pipe cannot block the child
            // process. A nonzero exit gives null.
            string o = p.StandardOutput.ReadToEnd();
            p.WaitForExit();
            return p.ExitCode == 0 ? o : null;
        }
    }

    /// <summary>
    /// "-" sends the text to standard output. -layout keeps table columns on the same line.
    /// </summary>
    internal static string PdfText(string file) { return Run("pdftotext", "-layout \"" + file + "\" -"); }

    /// <summary>Answers the print dialog with OK, lets the preview draw, presses its print button and closes it; returns the text of the PDF that the queue writes.
    /// (Under Mono a document that the print dialog left with its status controller goes to the printer as the preview draws it.)</summary>
    internal static string Printed(Action print)
    {
        string dir = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF");
        Func<string[]> pdfs = () => Directory.Exists(dir) ? Directory.GetFiles(dir, "*.pdf") : new string[0];
        // Files already present are remembered, so only a PDF written by this print is read.
        string[] before = pdfs();
        Modal.Reply(dlg =>
        {
            // Armed before the dialog's OK is pressed, because the preview opens only after OK.
            Modal.Reply(pv =>
            {
                pv.Refresh();
                ToolBar tb = pv.Controls.OfType<ToolBar>().First();
                typeof(ToolBar).GetMethod("OnButtonClick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(tb, new object[] { new ToolBarButtonClickEventArgs(tb.Buttons[0]) });
                pv.Close();
            });
            dlg.AcceptButton.PerformClick();
        });
        print();
        // Polls up to 300 times, 100 ms apart, for about 30 s. A file that pdftotext cannot read
        // yet is retried on the next pass.
        for (int i = 0; i < 300; i++, System.Threading.Thread.Sleep(100))
        {
            string f = pdfs().FirstOrDefault(x => !before.Contains(x));
            string text = f == null ? null : PdfText(f);
            if (text == null) continue;
            File.Delete(f);
            // Spaces are removed so assertions can match words that the layout spreads apart.
            return text.Replace(" ", "");
        }
        // An empty string on timeout makes the callers' Contains checks fail.
        return "";
    }

    internal static ISheet Sheet(string dir, string pattern, int n = 0)
    {
        // Exports add a suffix to the file name, so the newest file matching the pattern is read.
        string file = Directory.GetFiles(dir, pattern).OrderBy(File.GetLastWriteTime).Last();
        using (FileStream fs = File.OpenRead(file)) return new HSSFWorkbook(fs).GetSheetAt(n);
    }

    internal static string Row(ISheet s, int r) { return string.Join("|", s.GetRow(r).Cells.Select(c => c.ToString())); }

    [Fact]
    public void The_cover_and_the_statistics_weigh_each_spec()
    {
        // AL40X4's count is 2×5 + 4 = 14. The total row sums the counts, 14 + 4 = 18, and the
        // weights, 44.88 + 10.68 = 55.56.
        Assert.Equal("1|AL40X4|14|44.88 2|AL50X5|4|10.68 |合计|18|55.56", Rows(cover));
        DataGridView stat = new DataGridView();
        form.Controls.Add(stat);
        doc.ToStatisticalTable(doc.WeightStatistics("三层", new Publics.Methods().DataGridViewToDataTable(dgv)), stat);
        Assert.Equal("名称|序号|规格|总根数|重量(kg)", string.Join("|", stat.Columns.Cast<DataGridViewColumn>().Select(c => c.HeaderText)));
        Assert.Equal("三层|1|AL40X4|14|44.88 三层|2|AL50X5|4|10.68", Rows(stat));
    }

    [Fact]
    public void The_table_prints_with_its_cover_title_block_and_the_header_joined_by_the_main_window()
    {
        Print_Table pt = new Print_Table { t_setup = setup };
        string text = Printed(() => pt.PrintPriview(dgv, "B-01》一号楼》三层》梁", cover, data));
        Assert.Contains("工程名称：一号楼", text);
        Assert.Contains("初审日期：三层》梁", text);
        Assert.Contains("AL50X5", text);
    }

    [Fact]
    public void The_cover_prints()
    {
        Print_Cover pc = new Print_Cover { t_setup = setup };
        string text = Printed(() => pc.PrintPriview(null, "", cover, data));
        Assert.Contains("工程部位：三层-梁", text);
        Assert.Contains("55.56", text);
    }

    [Fact]
    public void The_tags_print_one_a_row()
    {
        Print_Card1 pc = new Print_Card1 { t_setup = setup };
        string text = Printed(() => pc.PrintPriview(dgv, "B01;一号楼;三层_梁", null, null));
        Assert.Contains("第2号KL2", text);
        Assert.Contains("规格AL50X5", text);
    }

    [Fact]
    public void The_member_index_prints()
    {
        Print_Index pi = new Print_Index();
        string text = Printed(() => pi.PrintPriview("一号楼》三层》梁", new List<string> { "KL1", "KL2" }, new List<int> { 1, 2 }));
        Assert.Contains("KL2第2行", text);
    }

    [Fact]
    public void The_table_and_the_cover_export_to_pdf()
    {
        Export_PDF pdf = new Export_PDF { t_setup = setup };
        pdf.Pdf_Page(dgv, cover, "一号楼详细计算表", "B-01详细计算表", data, bar, "项目：一号楼");
        // The export writes under the program's PDF folder, named after its title argument.
        string file = Application.StartupPath + "/PDF/一号楼详细计算表.pdf";
        // The raw file must contain an image object as well as text.
        Assert.Contains("/Image", File.ReadAllText(file));
        string text = PdfText(file);
        // The cover's title block comes before the table's heading in the text.
        Assert.True(text.IndexOf("工程名称：一号楼") < text.IndexOf("B-01详细计算表"), text);
        Assert.Contains("AL50X5", text);
        pdf.Pdf_Only_Cover(cover, data, bar);
        Assert.Contains("55.56", PdfText(Application.StartupPath + "/PDF/封面-一号楼.pdf"));
    }

    [Fact]
    public void The_diagrams_export_as_images()
    {
        Export_Image img = new Export_Image { t_setup = setup };
        img.Export_AllImage(dgv);
        using (Bitmap b = new Bitmap(Application.StartupPath + "/Image/1.bmp"))
            Assert.Contains(Enumerable.Range(0, b.Width * b.Height), k => b.GetPixel(k % b.Width, k / b.Width).R < 100);
        img.Delete_Image();
        Assert.False(Directory.Exists(Application.StartupPath + "/Image"));
    }

    [Fact]
    public void The_table_exports_to_excel_with_its_diagrams_in_the_project_folder()
    {
        // The project folder is removed first, so Sheet can only find this run's file.
        string dir = Application.StartupPath + "/gjxl/一号楼";
        if (Directory.Exists(dir)) Directory.Delete(dir, true);
        Export_Image img = new Export_Image { t_setup = setup };
        img.Export_AllImage(dgv);
        new Excel.DetailList_bmp().DeriveData(dgv, "钢筋表", "一号楼", "三层_梁", "页脚", setup.Lb_lmpl, setup.Lb_cddwxs, bar);
        img.Delete_Image();
        ISheet s = Sheet(dir, "三层_梁-*.xls");
        Assert.Equal("钢筋表", Row(s, 0));
        Assert.Equal("KL2||10000|AL40X4|3000|4|4|12.24||", Row(s, 4));
        // Three drawings, one per detail row.
        Assert.Equal(3, ((HSSFPatriarch)s.DrawingPatriarch).Children.Count);
    }

    [Fact]
    public void The_statistics_and_the_cad_picks_export_to_excel()
    {
        // Turned off before the cover is rebuilt, so the exported sheet comes from the rebuilt
        // cover.
        setup.Xszgs = false;
        doc.ToCover(doc.WeightStatistics("", new Publics.Methods().DataGridViewToDataTable(dgv)), cover);
        new Excel.Export().ToExcel(cover, "一号楼", "AL40X4 44.88");
        ISheet s = Sheet(Application.StartupPath + "/统计表", "一号楼-*.xls");
        Assert.Equal("|合计|55.56", Row(s, 5));
        Assert.Equal("备注：AL40X4 44.88", Row(s, 7));
        // The sheet's column width is the cover column's width × 35.
        Assert.Equal(cover.Columns["zl"].Width * 35, s.GetColumnWidth(2));
        DataTable dt = new DataTable();
        dt.Columns.Add("J0");
        dt.Columns.Add("J1");
        dt.Rows.Add("KZ1", "400X400");
        new Excel.Export().CadTableDataToExcel(dt);
        Assert.Equal("KZ1|400X400", Row(Sheet(Application.StartupPath + "/CAD数据", "表格数据-*.xls"), 0));
        new Excel.Export().CadTDataToExcel(new List<string> { "KZ1", "2500" });
        // The picked number 2500 arrives as a numeric cell, not as text.
        Assert.Equal(CellType.Numeric, Sheet(Application.StartupPath + "/CAD数据", "拾取数据-*.xls").GetRow(1).GetCell(0).CellType);
    }

    [Fact]
    public void A_page_whose_first_row_overflows_holds_that_row_in_a_page_range()
    {
        // Each row is 759 high, so one row fills most of a 969-high page.
        for (int i = 0; i < 3; i++) dgv.Rows[i].Height = 759;
        Print_Table pt = new Print_Table { t_setup = setup, dgvPrint = dgv, HeadText = "a》b》c", PWidth = 627, PHeigh = 969 };
        pt.HeadTextSplit();
        pt.ComputeTotalPage();
        pt.staPage = pt.endPage = 2;
        pt.YeMaFanWei();
        // Three pages. Printing page 2 alone leaves one row in the print grid, KL2, the second
        // detail row.
        Assert.Equal(new[] { 3, 1 }, new[] { pt.totalPage, pt.dgvPrint.RowCount - 1 });
        Assert.Equal("KL2", pt.dgvPrint["Number1", 0].Value);
    }

    [Fact]
    public void Rows_taller_than_a_page_take_one_page_each_and_a_start_past_the_end_prints_the_last()
    {
        for (int i = 0; i < 3; i++) dgv.Rows[i].Height = 800;
        Print_Table pt = new Print_Table { t_setup = setup, dgvPrint = dgv, HeadText = "a》b》c", PWidth = 627, PHeigh = 969 };
        pt.HeadTextSplit();
        // Run on a worker thread with a 5 s limit, so a page count that never ends fails the test
        // instead of stalling the run.
        Assert.True(System.Threading.Tasks.Task.Run(() => pt.ComputeTotalPage()).Wait(5000), "page count hangs");
        Assert.Equal(3, pt.totalPage);
        // A start of 5 lies past the last of three pages, so the last page, 3, is printed.
        pt.staPage = pt.endPage = 5;
        pt.YeMaFanWei();
        Assert.Equal(new[] { 3, 1 }, new[] { pt.currentPage, pt.dgvPrint.RowCount - 1 });
    }

    [Fact]
    public void Repeating_header_rows_are_set_on_each_sheet_written()
    {
        DataGridView g = new DataGridView();
        g.Columns.Add("a", "A");
        g.Rows.Add("170/3375"); // a spacing pair, not a date
        string file = Application.StartupPath + "\\统计表\\两表.xls";
        Directory.CreateDirectory(Application.StartupPath + "/统计表");
        // Both entries write the same file, as sheets "一" and "二".
        ArrayList one = new ArrayList { file, g, "t", "d", "", "一", "", false }, two = new ArrayList { file, g, "t", "d", "", "二", "", false };
        new ExcelHelp().sDataGridViewToExcel(new ArrayList { one, two });
        // Sheet index 1, the second one written, must have its repeating header rows set too.
        Assert.Equal(2, Sheet(Application.StartupPath + "/统计表", "两表.xls", 1).RepeatingRows.FirstRow);
        Assert.Equal("170/3375", Row(Sheet(Application.StartupPath + "/统计表", "两表.xls", 1), 3));
    }
}
