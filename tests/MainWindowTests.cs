using System;
using System.Collections;
using System.Data;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Publics;
using UI;
using Xunit;

/// <summary>The main window, started once for the tests of the "Main window" collection, from the settings shipped beside the program (build/tests).</summary>
public class MainWindowFixture : IDisposable
{
    public readonly MainForm main;
    readonly string dqsz = EssInfo.dqszPath;

    public MainWindowFixture()
    {
        // As Program.Main: the dongle check first (no dongle here: the trial edition).
        new Methods().kaijijiancha();
        foreach (string dir in Directory.GetDirectories(Path.Combine(Application.StartupPath, "#37376DE8"))) Directory.Delete(dir, true);
        foreach (string old in new[] { "Liaobiao", "Worksheet" })
            if (Directory.Exists(Path.Combine(Application.StartupPath, old))) Directory.Delete(Path.Combine(Application.StartupPath, old), true);
        foreach (string lb in Directory.GetFiles(Path.Combine(Application.StartupPath, "料表转换文件"), "*.lb")) File.Delete(lb);
        main = new MainForm();
        main.Show();
    }

    public void Dispose()
    {
        main.Dispose();
        EssInfo.dqszPath = dqsz;
    }

    public static T Get<T>(object o, string field)
    {
        return (T)o.GetType().GetField(field, BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance).GetValue(o);
    }
}

[CollectionDefinition("Main window")]
public class MainWindowCollection : ICollectionFixture<MainWindowFixture> { }

/// <summary>Tests through the one main window: its fields, menus, tree and grid as a user works them.</summary>
[Collection("Main window")]
public abstract class MainWindowTests : IDisposable
{
    protected readonly MainForm main;
    protected readonly DataGridView dgv;
    protected readonly TreeView tree;
    protected static readonly string lib = Path.Combine(Application.StartupPath, "#37376DE8");
    readonly string[] projects;

    protected MainWindowTests(MainWindowFixture fixture)
    {
        main = fixture.main;
        dgv = main.dataGridView1;
        tree = F<TreeView>("treeView1");
        projects = tree.Nodes.Cast<TreeNode>().Select(n => n.Text).ToArray();
    }

    /// <summary>The table is saved and the projects the test made leave the library, so the tree keeps room below its nodes.</summary>
    public void Dispose()
    {
        F<TabControl>("tabControl1").SelectedTab = F<TabPage>("明细表");
        if (F<Button>("button_Save").Enabled) Click("button_Save");
        foreach (TreeNode n in tree.Nodes.Cast<TreeNode>().Where(n => !projects.Contains(n.Text)).ToArray())
        {
            Directory.Delete(Path.Combine(lib, n.Text), true);
            n.Remove();
        }
    }

    protected T F<T>(string field) { return MainWindowFixture.Get<T>(main, field); }

    protected void Click(string item)
    {
        object c = F<object>(item);
        if (c is Button) ((Button)c).PerformClick(); else ((ToolStripItem)c).PerformClick();
    }

    /// <summary>Right-clicks a node (or the empty tree) and picks the context menu item.</summary>
    protected void TreeMenu(TreeNode node, string item)
    {
        if (node == null) tree.CollapseAll();
        System.Drawing.Point p = node == null ? new System.Drawing.Point(5, tree.Height - 5) : new System.Drawing.Point(node.Bounds.X + 2, node.Bounds.Y + 2);
        Modal.Raise(tree, "OnMouseDown", new MouseEventArgs(MouseButtons.Right, 1, p.X, p.Y, 0));
        if (node != null) Modal.Raise(tree, "OnNodeMouseClick", new TreeNodeMouseClickEventArgs(node, MouseButtons.Right, 1, p.X, p.Y));
        ContextMenuStrip menu = F<ContextMenuStrip>("contextMenuStrip2");
        Modal.Raise(menu, "OnItemClicked", new ToolStripItemClickedEventArgs(menu.Items.Cast<ToolStripItem>().First(i => i.Text == item)));
    }

    /// <summary>Types into a cell of the detail grid and leaves it, as the user does.</summary>
    protected void Type(int row, string column, string text)
    {
        dgv.CurrentCell = dgv[column, row];
        dgv.BeginEdit(true);
        dgv.EditingControl.Text = text;
        dgv.EndEdit();
    }

    /// <summary>A key as the main window takes it before the grid (Enter moves on in the detail table).</summary>
    protected void Key(Keys key)
    {
        typeof(MainForm).GetMethod("ProcessCmdKey", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(main, new object[] { new Message(), key });
    }

    /// <summary>One bar: shape code, then spec and count.</summary>
    protected void Bar(int row, string code, string spec, string count)
    {
        if (dgv.RowCount - 1 <= row) dgv.Rows.Add();
        Type(row, "Number1", "KL" + (row + 1));
        Type(row, "Number3", code);
        Key(Keys.Enter);
        Type(row, "Number12", count);
        Type(row, "Number10", spec);
    }

    protected string Cells(int row, params string[] cols) { return string.Join("|", cols.Select(c => "" + dgv[c, row].Value)); }

    protected void Left(TreeNode node)
    {
        Modal.Raise(tree, "OnNodeMouseClick", new TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 1, node.Bounds.X + 2, node.Bounds.Y + 2));
    }

    /// <summary>A new project with one floor and one component, opened in the grid.</summary>
    protected TreeNode NewComponent()
    {
        TreeMenu(null, "新建项目");
        TreeNode xm = tree.Nodes[tree.Nodes.Count - 1];
        TreeMenu(xm, "新建功能层");
        TreeMenu(xm.Nodes[0], "新建构件");
        return xm;
    }

    // 汇总料表 → 汇总: the detail rows merged into the summary table
    protected DataGridView Summary()
    {
        Modal.Press("汇总");
        Click("汇总料表");
        return F<DataGridView>("dataGridView2");
    }
}
