using DraroTro.Library;
using Xunit;

public class SmokeTests
{
    [Fact]
    public void Direction() { Assert.Equal("ASC", SharedFunctions.GetDirectionText(eDirection.Ascending)); }
}
