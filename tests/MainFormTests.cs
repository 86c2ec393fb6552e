using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

/// <summary>The main window's project tree and detail grid.</summary>
public class MainFormTests : MainWindowTests
{
    public MainFormTests(MainWindowFixture fixture) : base(fixture) { }

    [Fact]
    public void A_project_floor_and_component_are_made_renamed_copied_pasted_dragged_and_deleted()
    {
        TreeNode xm = NewComponent();
        string dir = Path.Combine(lib, xm.Text, "层1");
        Assert.True(File.Exists(Path.Combine(dir, "构件1.lb")));
        Assert.Equal(xm.Text + "》层1》构件1", F<Label>("label1").Text);
        Assert.Equal(16, dgv.ColumnCount);

        TreeNode lc = xm.Nodes[0], gj = lc.Nodes[0];
        Modal.Raise(tree, "OnBeforeLabelEdit", new NodeLabelEditEventArgs(gj));
        Modal.Raise(tree, "OnAfterLabelEdit", new NodeLabelEditEventArgs(gj, "梁"));
        Assert.True(File.Exists(Path.Combine(dir, "梁.lb")));
        gj.Text = "梁";
        TreeMenu(gj, "复制");
        TreeMenu(lc, "粘贴");
        Assert.Equal("梁 梁-复制", string.Join(" ", lc.Nodes.Cast<TreeNode>().Select(n => n.Text)));
        Assert.True(File.Exists(Path.Combine(dir, "梁-复制.lb")));
        TreeMenu(lc, "复制");
        TreeMenu(xm, "粘贴");
        Assert.True(File.Exists(Path.Combine(lib, xm.Text, "层1-复制", "梁-复制.lb")));
        TreeMenu(xm, "复制");
        TreeMenu(xm, "粘贴");
        Assert.True(File.Exists(Path.Combine(lib, xm.Text + "-复制", "层1-复制", "梁.lb")));

        // drag 梁-复制 above 梁
        TreeNode copy = lc.Nodes[1];
        System.Drawing.Point at = tree.PointToScreen(new System.Drawing.Point(gj.Bounds.X + 2, gj.Bounds.Y + 2));
        Modal.Raise(tree, "OnDragDrop", new DragEventArgs(new DataObject(copy), 0, at.X, at.Y, DragDropEffects.Move, DragDropEffects.Move));
        Assert.Equal("梁-复制 梁", string.Join(" ", lc.Nodes.Cast<TreeNode>().Select(n => n.Text)));
        Assert.Contains("梁-复制", File.ReadAllText(Path.Combine(Application.StartupPath, "DianQiTemple", "dq_tree.xml")));

        Modal.Press("OK");
        TreeMenu(lc.Nodes[0], "删除");
        Assert.False(File.Exists(Path.Combine(dir, "梁-复制.lb")));
        Assert.Equal(1, lc.Nodes.Count);
    }

    [Fact]
    public void Rows_typed_are_computed_saved_and_read_back_when_the_component_is_opened_again()
    {
        TreeNode xm = NewComponent();
        Bar(0, "10000", "325", "2*3");
        Assert.Equal("KL1|C25|6", Cells(0, "Number1", "Number10", "Number13"));
        string weight = Cells(0, "Number11", "Number14");
        Assert.True(F<Button>("button_Save").Enabled);
        Click("button_Save");
        Assert.False(F<Button>("button_Save").Enabled);
        TreeMenu(xm.Nodes[0], "新建构件");
        Assert.Equal(1, dgv.RowCount);
        Left(xm.Nodes[0].Nodes[0]);
        Assert.Equal("KL1|C25|6|" + weight, Cells(0, "Number1", "Number10", "Number13", "Number11", "Number14"));
    }
}
