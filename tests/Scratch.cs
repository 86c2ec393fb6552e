using Xunit;
public class Scratch
{
    [Fact]
    public void Ip() { var f = new Publics.IpSetupForm(); Assert.NotNull(f.Icon); var a = new Publics.Acad(); Publics.Acad.NewBoFang(); }
}
