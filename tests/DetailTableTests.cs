using System.Windows.Forms;
using DataTables;
using Xunit;

/// <summary>The detail table on a grid, as the main window joins it.</summary>
[Collection("CAD")]
public class DetailTableTests
{
    readonly Form form = new Form();
    readonly DataGridView dgv = new DataGridView { Dock = DockStyle.Fill };
    readonly DetailTable table = new DetailTable();

    public DetailTableTests()
    {
        TableSetup setup = new TableSetup();
        setup.SetValue(setup);
        table.t_setup = setup;
        form.Controls.Add(dgv);
        table.NewTable(dgv, 16);
        table.CurrentDataGridView(dgv, 16);
        form.Show();
    }

    [Fact]
    public void Probe()
    {
        System.Console.WriteLine("STARTUP " + Application.StartupPath);
        Assert.Equal(16, dgv.ColumnCount);
    }
}
