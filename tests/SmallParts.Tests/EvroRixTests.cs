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

    [Fact]
    public void EachEntityIsKeyedByItsOwnFields()
    {
        var set = new MarketSet { Guid = System.Guid.NewGuid(), CreatedDate = "2024-02-01 09:30:00" };
        var slide = new MarketSlide { Guid = System.Guid.NewGuid(), ImageURL = "https://cdn.example/a.png" };
        var rel = new MarketSetSlideRel { MarketSetID = set.Guid, SlideInfoID = slide.Guid };

        Assert.Equal(set.Guid.ToString(), set.PartitionKey);
        Assert.Equal(set.CreatedDate, set.RowKey.TableKeyDecode());
        Assert.Equal(slide.ImageURL, slide.RowKey.TableKeyDecode());
        Assert.Equal(set.Guid.ToString(), rel.PartitionKey);
        Assert.Equal(slide.Guid.ToString(), rel.RowKey);
        Assert.Equal("", new StatusNotification().RowKey);
    }
}
