/*
 * Checks that CAD.Acad.钢筋数组 splits a bar text into six parts.
 */
using Xunit;

public class CadTests
{
    [Fact]
    public void Bar_array_splits_the_standard_form()
    {
        Assert.Equal(new[] { "S", "12", "150", "200", "", "5" }, CAD.Acad.钢筋数组("S12@150<200>(5)"));
    }
}
