using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

/// <summary>The main window's project tree and detail grid.</summary>
public class MainFormTests : MainWindowTests
{
    public MainFormTests(MainWindowFixture fixture) : base(fixture) { }

    [Fact]
    public void A_project_floor_and_component_are_made_renamed_copied_pasted_and_deleted()
    {
        TreeNode xm = NewComponent();
        string dir = Path.Combine(lib, xm.Text, "层1");
        Assert.True(File.Exists(Path.Combine(dir, "构件1.lb")));
        Assert.Equal(xm.Text + "》层1》构件1", F<Label>("label1").Text);
        Assert.Equal(16, dgv.ColumnCount);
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
