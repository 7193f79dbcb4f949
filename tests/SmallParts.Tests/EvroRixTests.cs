using evroRix;
using Xunit;

public class EvroRixTests
{
    [Fact]
    public void TableKeyRoundTrips()
    {
        var key = "a/b?c".TableKeyEncode();
        Assert.DoesNotContain("/", key);
        Assert.Equal("a/b?c", key.TableKeyDecode());
    }
}
