using cytelor.Http;
using PortalService.ServiceModel;
using Xunit;

/// <summary>052's routes of the portal contracts: route values filled from the message, the rest left for the body.</summary>
public class RouteTests
{
    private readonly ServiceModelHandler handler = new ServiceModelHandler();

    [Fact]
    public void Routes_TakeTheirValuesFromTheMessage_AndCreatesPostToTheCollection()
    {
        var update = handler.CreateUri(new UpdateInvoiceRequest { id = 5, total = 10 });
        Assert.False(update.IsAbsoluteUri);
        Assert.Equal("/me/invoices/5", update.ToString());
        Assert.DoesNotContain("id", handler.GetBody(new UpdateInvoiceRequest { id = 5, total = 10 }).Keys);

        Assert.Equal("/me/invoices", handler.CreateUri(new CreateInvoiceRequest { total = 10 }).ToString());
        Assert.Equal("/me/payments", handler.CreateUri(new CreatePaymentRequest { amount = 10 }).ToString());
    }

    [Fact]
    public void Filter_KeepsANegation()
    {
        var query = new ODataQuery<MessageResponse>().Where(x => !x.read && x.reference_object == "file");
        Assert.Equal("$filter=(not read and (reference_object eq 'file'))", query.ToString());
    }
}
