/*
 * Drives DetailTable on a shown form's grid, joined the way the main window joins them (NewTable,
 * then CurrentDataGridView), and checks what each job writes into the Number columns. Rows arrive
 * through Add as a seven-column DataTable, or as an ArrayList, and are computed on arrival. A job
 * that asks a question gets its answer from Modal.Press, which is queued before the call that
 * shows the box. The weights asserted fit about 1.02 kg per metre for 40X4 and about 1.78 for
 * 50X5.
 */
using System.Collections;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DataTables;
using Xunit;

/// <summary>The detail table on a grid, as the main window joins it (NewTable, CurrentDataGridView).</summary>
[Collection("CAD")]
public class DetailTableTests : System.IDisposable
{
    readonly Form form = new Form();
    readonly DataGridView dgv = new DataGridView { Dock = DockStyle.Fill };
    readonly DetailTable table = new DetailTable();
    readonly TableSetup setup = new TableSetup();

    /// <summary>
    /// t_setup is set before NewTable, and the form is shown last so the grid has its handle and
    /// laid-out cells before the tests edit and paint it.
    /// </summary>
    public DetailTableTests()
    {
        setup.SetValue(setup);
        table.t_setup = setup;
        form.Controls.Add(dgv);
        table.NewTable(dgv, 16);
        table.CurrentDataGridView(dgv, 16);
        form.Show();
    }

    public void Dispose() { form.Dispose(); }

    /// <summary>
    /// Prefixing an empty string reads a null cell as empty text.
    /// </summary>
    string Cell(string column, int row) { return "" + dgv[column, row].Value; }

    /// <summary>A component window's rows: name, data, spec, shape code, count, remark, type.</summary>
    void Add(params string[][] rows)
    {
        DataTable dt = new DataTable();
        for (int i = 0; i < 7; i++) dt.Columns.Add();
        foreach (string[] r in rows) dt.Rows.Add(r);
        table.ToDetailTable(dgv, dt, null);
    }

    [Fact]
    public void A_typed_shape_code_fills_the_row_from_the_catalogue_and_the_spec_edit_computes_it()
    {
        dgv.Rows.Add();
        dgv.CurrentCell = dgv["Number3", 0];
        dgv["Number3", 0].Value = "12222";
        // Enter after a shape code looks the code up in the catalogue: 12222 brings formula A+B+C
        // and data 100;3000;100, and the current cell moves to column 1.
        table.Keys_Enter();
        Assert.Equal("A+B+C", Cell("Number7", 0));
        Assert.Equal("100;3000;100", Cell("Number6", 0));
        Assert.Equal(1, dgv.CurrentCell.ColumnIndex);

        dgv["Number10", 0].Value = "1L40X4";
        dgv["Number12", 0].Value = "4*6";
        // Ending the spec edit rewrites its first letter and recomputes the row: length 100 + 3000
        // + 100 = 3200, count 4*6 = 24, weight 3.2 m × 24 × 1.02 = 78.34.
        table.dgv_CellEndEdit(0, dgv.Columns["Number10"].Index);
        Assert.Equal("AL40X4", Cell("Number10", 0));
        Assert.Equal("3200", Cell("Number11", 0));
        Assert.Equal("24", Cell("Number13", 0));
        Assert.Equal("78.34", Cell("Number14", 0));
        // Enter in the count of the new-row placeholder has no row to go to
        dgv.CurrentCell = dgv["Number12", dgv.RowCount - 1];
        table.Keys_Enter();
        Assert.Equal(dgv.RowCount - 1, dgv.CurrentCell.RowIndex);
    }

    [Fact]
    public void A_range_typed_in_the_sketch_box_is_stored_in_base_units()
    {
        setup.Lb_cddwxs = 10;
        dgv.Rows.Add();
        dgv.CurrentCell = dgv["Number3", 0];
        dgv["Number3", 0].Value = "12222";
        table.Keys_Enter();
        // The sketch box is the only visible TextBox on the grid; it shows the data entry 100
        // divided by the unit factor 10.
        TextBox box = dgv.Controls.OfType<TextBox>().Single(b => b.Visible);
        Assert.Equal("10", box.Text);
        box.Text = "15~25";
        // Moving focus back to the grid ends the box edit, which multiplies back by 10 and
        // replaces the first data entry.
        form.ActiveControl = dgv;
        Assert.Equal("150~250;3000;100", Cell("Number6", 0));
    }

    [Fact]
    public void The_shape_is_drawn_inside_its_cell()
    {
        // The handler is joined here because the test paints the grid itself with DrawToBitmap.
        dgv.CellPainting += (s, e) => table.dgv_CellPainting(e);
        Add(new[] { "KL1", "100;3000;100", "1L40X4", "12222", "2", "", "" });
        dgv.Rows[0].Height = 50;
        form.ClientSize = new Size(900, 300);
        // At row height 50 in a 900-wide window, the shape's cell in column 1 is fully on screen.
        Rectangle cell = dgv.GetCellDisplayRectangle(1, 0, false);
        using (Bitmap shot = new Bitmap(dgv.Width, dgv.Height))
        {
            dgv.DrawToBitmap(shot, new Rectangle(0, 0, dgv.Width, dgv.Height));
            int blue = 0;
            for (int x = cell.Left; x < cell.Right; x++)
                for (int y = cell.Top; y < cell.Bottom; y++)
                    if (shot.GetPixel(x, y).ToArgb() == Color.FromArgb(0, 0, 160).ToArgb()) blue++;
            Assert.True(blue > 150, blue + " shape pixels in the cell");
        }
    }

    [Fact]
    public void A_length_range_in_metres_weighs_its_midpoint()
    {
        setup.Lb_cddw = "米";
        Add(new[] { "KL1", "2000~3000", "1L40X4", "10000", "4*6", "", "" });
        // In metres the range shows three decimals, and the weight takes its midpoint: 2.5 m × 24
        // × 1.02 = 61.20.
        Assert.Equal("2.000~3.000", Cell("Number11", 0));
        Assert.Equal("61.20", Cell("Number14", 0));
    }

    [Fact]
    public void Rows_from_component_windows_arrive_computed()
    {
        Add(new[] { "KL1", "3000", "1L40X4", "10000", "2*5", "+2100", "" });
        // The ArrayList form puts the shape code second and the data third, unlike the DataTable
        // form.
        table.ArrayListToDetailTable(dgv, new ArrayList { new[] { "KL2", "10000", "1500", "1L50X5", "4", "", "" } }, null);
        // Count 2*5 is 10, so 3 m × 10 × 1.02 = 30.60; the remark +2100 is carried into Number15.
        Assert.Equal(new[] { "KL1", "10000", "3000", "AL40X4", "3000", "10", "30.60", "+2100" },
            new[] { "Number1", "Number3", "Number6", "Number10", "Number11", "Number13", "Number14", "Number15" }.Select(c => Cell(c, 0)));
        // 1.5 m × 4 bars gives 10.68; Number4 receives the catalogue shape for code 10000.
        Assert.Equal(new[] { "KL2", "1500", "AL50X5", "1500", "4", "10.68" },
            new[] { "Number1", "Number6", "Number10", "Number11", "Number13", "Number14" }.Select(c => Cell(c, 1)));
        Assert.Equal("10,24,150,24", Cell("Number4", 1));
    }

    [Fact]
    public void The_beam_merge_sums_equal_bars_of_each_member_into_the_summary_grid()
    {
        Add(new[] { "KL1", "3000", "1L40X4", "10000", "2", "", "" },
            new[] { "", "3000", "1L40X4", "10000", "3", "", "" },
            new[] { "", "1500", "1L40X4", "10000", "4", "", "" },
            new[] { "KL2", "3000", "1L40X4", "10000", "1", "", "" },
            new[] { "", "3000", "1L40X4", "10000", "5", "", "" });
        DataGridView dgv2 = new DataGridView();
        // The grid is turned into a DataTable first; the merge writes only into dgv2, one row per
        // member and length.
        table.MergeSameData_Beam(new Publics.Methods().DataGridViewToDataTable(dgv), dgv2);
        // KL1's two 3000 rows make 2 + 3 = 5 at 15.30, its 1500 row stays 4 at 6.12, and KL2's
        // rows make 1 + 5 = 6 at 18.36; Number9 numbers the merged rows 1 to 3.
        Assert.Equal(new[] { "KL1|1|3000|5|15.30|", "|2|1500|4|6.12|", "KL2|3|3000|6|18.36|" },
            Enumerable.Range(0, 3).Select(r => string.Join("|", new[] { "Number1", "Number9", "Number11", "Number13", "Number14", "Number15" }.Select(c => "" + dgv2[c, r].Value))));
        // a member's bars stay together under its name, though another member's count lies between theirs
        dgv.Rows.Clear();
        Add(new[] { "KL1", "3000", "1L40X4", "10000", "5", "", "" },
            new[] { "", "1500", "1L40X4", "10000", "1", "", "" },
            new[] { "KL2", "3000", "1L40X4", "10000", "3", "", "" });
        table.MergeSameData_Beam(new Publics.Methods().DataGridViewToDataTable(dgv), dgv2);
        Assert.Equal(new[] { "KL1|5", "|1", "KL2|3" }, Enumerable.Range(0, 3).Select(r => dgv2["Number1", r].Value + "|" + dgv2["Number13", r].Value));
    }

    [Fact]
    public void Component_weights_go_to_the_first_blank_name_below_each_member()
    {
        Add(new[] { "KL1", "3000", "1L40X4", "10000", "2", "", "" },
            new[] { "", "3000", "1L40X4", "10000", "3", "", "" },
            new[] { "KL2", "3000", "1L40X4", "10000", "1", "", "" },
            new[] { "", "3000", "1L40X4", "10000", "5", "", "" });
        // Each member's weight is summed and shown in whole kilograms: KL1 3 m × 5 × 1.02 = 15.3
        // gives 15, and KL2 3 m × 6 × 1.02 = 18.36 gives 18.
        table.CalGouJianWeight(dgv);
        Assert.Equal("WZ1共分15kg", Cell("Number1", 1));
        Assert.Equal("WZ1共分18kg", Cell("Number1", 3));
    }

    [Fact]
    public void Row_heights_are_set_except_for_the_shapes_that_keep_theirs()
    {
        Add(new[] { "", "3000", "1L40X4", "10000", "2", "", "" },
            new[] { "", "3000", "1L40X4", "10000", "2", "", "" });
        // This shape code is one whose rows keep their own height, so row 1 is left alone.
        dgv["Number3", 1].Value = "21005";
        // Rows 0 to 1 are set to 60, and Number8 stores the new height as its first field.
        table.TiaoZhengHangGao(0, 1, 60);
        Assert.Equal("60;44", Cell("Number8", 0));
        Assert.Equal(60, dgv.Rows[0].Height);
        Assert.Equal("", Cell("Number8", 1));
    }

    [Fact]
    public void A_long_bar_is_split_into_its_segments_on_yes()
    {
        Add(new[] { "KL1", "6000;6000", "1L40X4", "20000", "2", "", "" });
        // The length cell separates segments with the full-width semicolon, the form the split
        // reads.
        dgv["Number11", 0].Value = "6000；6000";
        dgv.CurrentCell = dgv["Number1", 0];
        int raised = 0;
        table.onSetDataTable += () => raised++;
        // The answer is queued before the call because the confirm box is modal.
        Modal.Press("Yes");
        table.LongSteelDecomposition(dgv);
        Assert.Equal(1, raised);
        // The original row's count drops to 0, and each segment gets its own row below with code
        // 00 and the row's count 2; only the first new row carries the name.
        Assert.Equal("0", Cell("Number13", 0));
        Assert.Equal(new[] { "KL1|00|6000|6000|2", "|00|6000|6000|2" },
            new[] { 1, 2 }.Select(r => string.Join("|", new[] { "Number1", "Number3", "Number6", "Number11", "Number13" }.Select(c => Cell(c, r)))));
    }

    [Fact]
    public void A_long_bar_of_one_piece_is_split_on_yes()
    {
        Add(new[] { "KL1", "13000", "1L40X4", "20000", "2", "", "" });
        dgv["Number11", 0].Value = "13000；";
        dgv.CurrentCell = dgv["Number1", 0];
        table.onSetDataTable += () => { };
        // a row whose count was cleared (as a copied row's is) is passed over with a message
        dgv["Number13", 0].Value = "";
        Modal.Press("OK");
        // Only the message's OK is queued, and no row is added.
        table.LongSteelDecomposition(dgv);
        // The two rows are the bar row and the grid's new-row placeholder.
        Assert.Equal(2, dgv.RowCount);
        dgv["Number13", 0].Value = "2";
        Modal.Press("Yes");
        table.LongSteelDecomposition(dgv);
        Assert.Equal("0", Cell("Number13", 0));
        Assert.Equal("KL1|00|13000|13000|2", string.Join("|", new[] { "Number1", "Number3", "Number6", "Number11", "Number13" }.Select(c => Cell(c, 1))));
    }

    [Fact]
    public void The_check_before_printing_asks_about_counts_over_the_limit()
    {
        Add(new[] { "", "3000", "1L40X4", "10000", "50", "", "" });
        dgv["Number10", 0].Value = "C25";
        // A count of 50 passes without a question.
        Assert.True(table.JianChaLiaoBiaoChangDuYuGenShu(dgv));
        dgv["Number13", 0].Value = "120";
        // At 120 the check asks first; answering No stops it and returns false.
        Modal.Press("No");
        Assert.False(table.JianChaLiaoBiaoChangDuYuGenShu(dgv));
    }

    [Fact]
    public void The_context_menu_copies_pastes_and_replaces_cells_and_recomputes_the_row()
    {
        Add(new[] { "", "3000", "1L40X4", "10000", "2", "", "" },
            new[] { "", "1500", "1L50X5", "10000", "4", "", "" });
        // A right click on row 0, column 9; here column 9 is Number10, since the Number columns
        // start at index 0.
        var e = new DataGridViewCellMouseEventArgs(10, 0, 0, 0, new MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0));
        ContextMenuStrip menu = new ContextMenuStrip();
        table.ShowContextMenuStrip(menu, e, 0, 9);
        Assert.Contains("替换", menu.Items.Cast<ToolStripItem>().Select(i => i.Text));

        dgv.CurrentCell = dgv["Number10", 0];
        // Copy and paste act on the current cell, so it is set before each call; the paste
        // recomputes row 1's weight as 1.5 m × 4 × 1.02 = 6.12.
        table.LiaoBiaoBianJi("复制", 0, 9, null);
        dgv.CurrentCell = dgv["Number10", 1];
        table.LiaoBiaoBianJi("粘贴", 1, 9, null);
        Assert.Equal("AL40X4", Cell("Number10", 1));
        Assert.Equal("6.12", Cell("Number14", 1));

        dgv.CurrentCell = dgv["Number12", 1];
        // The replace dialog is accepted with 2, which joins the count as a factor: 4*2 is 8.
        Modal.Press("确定", "2");
        table.LiaoBiaoBianJi("替换", 1, 11, null);
        Assert.Equal("4*2", Cell("Number12", 1));
        Assert.Equal("8", Cell("Number13", 1));
        // Cancel leaves the cell as it was.
        Modal.Press("取消");
        table.LiaoBiaoBianJi("替换", 1, 11, null);
        Assert.Equal("4*2", Cell("Number12", 1));
    }

    [Fact]
    public void Weights_follow_spec_length_and_count_and_row_heights_keep_their_second_field()
    {
        Add(new[] { "", "3000", "1L40X4", "10000", "2", "", "" });
        dgv["Number13", 0].Value = "5";
        // The weight is recomputed from the new count: 3 m × 5 × 1.02 = 15.30.
        table.Number_Weight(dgv);
        Assert.Equal("15.30", Cell("Number14", 0));

        dgv["Number8", 0].Value = "44;30";
        dgv.Rows[0].Height = 70;
        // The handler is called directly with the row; it puts the new height 70 in the first
        // field of Number8 and keeps 30.
        table.RowHeightChanged(dgv, new DataGridViewRowEventArgs(dgv.Rows[0]));
        Assert.Equal("70;30", Cell("Number8", 0));
    }
}
