/*
 * Checks the formula evaluator and the Methods helpers against fixed inputs and their expected
 * strings or numbers: anchorage length, the diameter and grade of a bar spec, price factors, and
 * settings written to a file and read back.
 */
using System.IO;
using Publics;
using Xunit;

public class ComputeTests
{
    /// <summary>
    /// Each case gives a different answer if read left to right: 2*3+8/4-1 is 6+2-1 = 7, not 2.5,
    /// and 1/2+3/4 = 1.25 shows that division keeps its fraction.
    /// </summary>
    [Theory]
    [InlineData("(10*3+2)*3", "96")]
    [InlineData("2*3+8/4-1", "7")]
    [InlineData("1/2+3/4", "1.25")]
    public void Eval_works_out_products_and_quotients_before_sums(string formula, string expected)
    {
        Assert.Equal(expected, new Compute().Eval(formula));
    }

    [Fact]
    public void Eval_takes_operands_written_with_decimals_or_leading_zeros()
    {
        // 2.0+3 comes back as 5 with no decimal part, and the leading zero in 05 is read as a
        // plain number.
        Assert.Equal("5", new Compute().Eval("2.0+3"));
        Assert.Equal("6", new Compute().Eval("05+1"));
    }
}

public class MethodsTests
{
    readonly Methods met = new Methods();

    [Fact]
    public void Anchorage_length_is_the_grade_multiple_times_the_diameter()
    {
        // Grade C takes the third multiple: 34 × 25.
        Assert.Equal(850, met.mgcd("C25", "29,28,34,41", 250));
        Assert.Equal(34 * 12, met.mgcd("C12@200", "29,28,34,41", 250));
    }

    [Fact]
    public void Anchorage_length_grows_a_tenth_above_25_and_keeps_its_minimum()
    {
        // 28 is above 25, so 34 × 28 = 952 is raised by a tenth to 1047.2 and truncated to 1047.
        Assert.Equal((int)(34 * 28 * 1.1f), met.mgcd("C28", "29,28,34,41", 250));
        // A6 gives at most 41 × 6 = 246 with these multiples, so the minimum of 250 is returned;
        // the next line still gets 250 with a zero minimum.
        Assert.Equal(250, met.mgcd("A6", "29,28,34,41", 250));
        Assert.Equal(250, met.mgcd("A6", "29,28,34,41", 0));
    }

    [Fact]
    public void Bar_spec_gives_its_diameter_and_grade()
    {
        Assert.Equal(12f, met.gjzj("C12@200"));
        Assert.Equal("C", met.gjjb("C12@200"));
    }

    [Fact]
    public void Price_factor_is_the_one_of_the_first_threshold_above_the_base_price()
    {
        // 18 is not below 16 but is below 25, so the factor after <25? is returned.
        Assert.Equal("1.2", met.jtxs(18, "<16?1.1<25?1.2<40?1.5"));
        // 40 is below none of the listed limits, so the text >3500 comes back instead of a factor.
        Assert.Equal(">3500", met.jtxs(40, "<16?1.1<25?1.2<40?1.5"));
    }

    [Fact]
    public void Settings_are_saved_and_read_back()
    {
        string file = Path.GetTempFileName();
        var setup = new GlobalSetup { bzzg = 350, yjgfh = "A", sqhwzys = 3 };
        met.BinarySerialize(file, setup);
        var read = (GlobalSetup)met.BinaryDeserialize(file);
        Assert.Equal(350f, read.bzzg);
        Assert.Equal("A", read.yjgfh);
        Assert.Equal(3, read.sqhwzys);
    }
}
