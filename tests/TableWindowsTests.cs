/*
 * Opens the detail table's windows over a shown form whose grid is bound to a DetailTable and
 * filled with three bars of two members. Each test then checks what the window changes in the grid
 * and in the settings files. The constructor moves EssInfo.dqszPath to a new temporary folder and
 * Dispose restores it, so the settings written by a test stay in that test's own folder. Replies
 * to modal windows are queued through Modal.Reply or Modal.Press before ShowDialog is called,
 * because ShowDialog blocks until the window closes.
 */
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DataTables;
using LANMEREX;
using Publics;
using Xunit;

/// <summary>The detail table's windows, opened as the main window (010) opens them, on a table filled here.</summary>
[Collection("CAD")]
public class TableWindowsTests : IDisposable
{
    readonly Form main = new Form();
    readonly DataGridView dgv = new DataGridView { Dock = DockStyle.Fill };
    readonly DetailTable table = new DetailTable();
    readonly TableSetup setup = new TableSetup();
    readonly Methods met = new Methods();
    readonly string dqsz = EssInfo.dqszPath;

    public TableWindowsTests()
    {
        setup.SetValue(setup);
        table.t_setup = setup;
        main.Controls.Add(dgv);
        table.NewTable(dgv, 16);
        table.CurrentDataGridView(dgv, 16);
        // Cell edits made by the windows reach the table's own edit handling through this handler.
        dgv.CellEndEdit += (s, e) => table.dgv_CellEndEdit(e.RowIndex, e.ColumnIndex);
        main.Show();
        EssInfo.dqszPath = Path.Combine(Path.GetTempPath(), "rebar-win", Guid.NewGuid().ToString("N")) + Path.DirectorySeparatorChar;
        Directory.CreateDirectory(EssInfo.dqszPath);
        // name, data, spec, shape code, count, remark, type; the last member has one row
        DataTable dt = new DataTable();
        for (int i = 0; i < 7; i++) dt.Columns.Add();
        // Appending || makes each split give seven fields, the last two empty. The empty name in
        // the second row keeps that row under KL1, so KL1 has counts 2 and 3 and KL2 a single row
        // of 1.
        foreach (string r in new[] { "KL1|3000|1L40X4|10000|2", "|3000|1L40X4|10000|3", "KL2|3000|1L40X4|10000|1" }) dt.Rows.Add((r + "||").Split('|'));
        table.ToDetailTable(dgv, dt, null);
    }

    public void Dispose() { main.Dispose(); EssInfo.dqszPath = dqsz; }

    static void Click(Form f, string text) { f.Controls.OfType<Button>().First(b => b.Text == text).PerformClick(); }

    string Cells(DataGridView g, int row, params string[] cols) { return string.Join("|", cols.Select(c => "" + g[c, row].Value)); }

    [Fact]
    public void Table_settings_change_the_grid_and_are_read_back_from_t_dat()
    {
        TableSetupForm f = new TableSetupForm(dgv) { g_setup = new GlobalSetup(), t_setup = setup, detailTable = table };
        // The reply is queued before ShowDialog. It writes into the settings grid, whose first
        // column holds the setting names, and then confirms.
        Modal.Reply(w =>
        {
            DataGridView g = w.Controls.OfType<DataGridView>().First();
            // The string Lb_hg=60 matches the row named Lb_hg because it starts with Lb_hg=, and
            // 60 goes into that row's value cell.
            foreach (string s in new[] { "Lb_hg=60", "Xsxh=True" })
                g.Rows.Cast<DataGridViewRow>().First(r => s.StartsWith(r.Cells[0].Value + "=")).Cells[1].Value = s.Split('=')[1];
            Click(w, "确定");
        });
        f.ShowDialog();
        Assert.Equal(60, dgv.Rows[0].Height);
        Assert.True(dgv.Columns["Number9"].Visible);
        TableSetup read = (TableSetup)met.BinaryDeserialize(EssInfo.dqszPath + "t.dat");
        Assert.Equal(60, read.Lb_hg);
        Assert.True(read.Xsxh);
    }

    [Fact]
    public void Simple_computation_sums_the_selected_cells_and_fills_a_result_that_the_row_is_recomputed_with()
    {
        dgv.ClearSelection();
        dgv["Number13", 0].Selected = dgv["Number13", 1].Selected = true;
        SimpleCompute f = new SimpleCompute(dgv) { g_setup = new GlobalSetup(), t_setup = setup };
        f.Show();
        // The counts 2 and 3 of the two selected KL1 rows sum to 5.
        Click(f, "计算");
        Assert.Equal("= 5", f.Controls.OfType<Label>().Single().Text);
        f.Controls.OfType<TextBox>().Single().Text = "1-2-3+10";
        Click(f, "计算");
        Assert.Equal("= 6", f.Controls.OfType<Label>().Single().Text);
        dgv.CurrentCell = dgv["Number12", 2];
        Click(f, "填入");
        // Filling 6 into Number12 of the KL2 row makes its count 6 and its weight 6 × 3.06 =
        // 18.36, where 3.06 is the per-bar weight the summary test shows for KL2.
        Assert.Equal("6|6|18.36", Cells(dgv, 2, "Number12", "Number13", "Number14"));
        f.Dispose();
    }

    [Fact]
    public void Common_texts_are_kept_and_inserted_after_the_cell_text()
    {
        CommonText f = new CommonText(dgv) { g_setup = new GlobalSetup() };
        f.Show();
        f.Controls.OfType<TextBox>().Single().Text = "弯钩";
        Click(f, "添加");
        f.Dispose();
        // A second window, opened without g_setup, still lists the added text, so the list
        // outlives the first window.
        f = new CommonText(dgv);
        f.Show();
        ListBox list = f.Controls.OfType<ListBox>().Single();
        Assert.Equal(new[] { "弯钩" }, list.Items.Cast<string>());
        list.SelectedIndex = 0;
        dgv["Number15", 0].Value = "两端";
        dgv.CurrentCell = dgv["Number15", 0];
        Click(f, "插入");
        Assert.Equal("两端弯钩", dgv["Number15", 0].Value);
        f.Dispose();
    }

    [Fact]
    public void The_summary_sums_equal_bars_of_each_member_even_when_the_last_member_has_one_row()
    {
        DataGridView dgv2 = new DataGridView();
        table.Number_Weight(dgv);
        huizongForm f = new huizongForm(dgv, dgv2) { g_setup = new GlobalSetup(), t_setup = setup, detailTable = table };
        // The button is pressed ahead of ShowDialog. KL1 sums 2 + 3 = 5 bars weighing 5 × 3.06 =
        // 15.30.
        Modal.Press("汇总");
        f.ShowDialog();
        Assert.Equal(new[] { "KL1|3000|5|15.30", "KL2|3000|1|3.06" },
            Enumerable.Range(0, 2).Select(r => Cells(dgv2, r, "Number1", "Number11", "Number13", "Number14")));
    }

    [Fact]
    public void The_civil_engineering_calculation_checks_values_against_limits_and_keeps_its_column_widths()
    {
        CivilEngineeringCalculation f = new CivilEngineeringCalculation { g_setup = new GlobalSetup() };
        f.Show();
        DataGridView g = f.Controls.OfType<DataGridView>().Single();
        foreach (string r in new[] { "12.5|10", "-3|-2~5", "4|-2~5" })
        {
            int i = g.Rows.Add();
            g["当前值", i].Value = r.Split('|')[0];
            g["限值", i].Value = r.Split('|')[1];
            // OnCellEndEdit is protected, so it is invoked by reflection to run the check for
            // column 4 as a finished edit would.
            typeof(DataGridView).GetMethod("OnCellEndEdit", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)
                .Invoke(g, new object[] { new DataGridViewCellEventArgs(4, i) });
        }
        // 12.5 is above 10, -3 is below the range -2~5, and 4 lies inside it. Only the two rows
        // outside their limits get an alarm time.
        Assert.Equal(new[] { "1|超上限|True", "2|超下限|True", "3|正常|False" },
            Enumerable.Range(0, 3).Select(i => Cells(g, i, "序号", "状态") + "|" + (g["报警时间", i].Value + "" != "")));
        // The width set before closing comes back on a newly built window.
        g.Columns[3].Width = 222;
        f.Close();
        f = new CivilEngineeringCalculation();
        Assert.Equal(222, f.Controls.OfType<DataGridView>().Single().Columns[3].Width);
        f.Dispose();
    }
}
