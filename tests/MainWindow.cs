using System.Windows.Forms;
using DataTables;

/// <summary>The main window's detail table, where a module window's rows arrive.</summary>
static class MainWindow
{
    /// <summary>Shows main holding the detail grid; weights are "diameter=kg/m" pairs.</summary>
    public static DetailTable Show(Form main, DataGridView detail, string weights)
    {
        TableSetup setup = new TableSetup();
        setup.SetValue(setup);
        foreach (string w in weights.Split(' ')) setup.Has_gjzl[w.Split('=')[0]] = w.Split('=')[1];
        DetailTable table = new DetailTable { t_setup = setup };
        main.Controls.Add(detail);
        table.NewTable(detail, 16);
        table.CurrentDataGridView(detail, 16);
        main.Show();
        return table;
    }
}
