using System.IO;
using System.Linq;
using System.Text;
using cytelor;
using LinqLayer;
using WebServices;
using Xunit;

/// <summary>052's PortalManager as the desktop program calls it, against the portal stand-in and the company database.</summary>
[Collection("Cytelor")]
public class PortalManagerTests
{
    private readonly CytelorSystem system;

    public PortalManagerTests(CytelorSystem system)
    {
        this.system = system;
    }

    [Fact]
    public void DesktopJobs_ReachThePortal_AndKeepItsIdsInTheDatabase()
    {
        PortalConfig.PortalEndpointFunc = () => system.Web.BaseUrl;
        var portal = PortalManager.Instance;
        var employees = new EmployeeManager(true);
        var employee = employees.First();
        RegistrySettings.EmployeeID = employee.EmployeeID;
        portal.SignIn(employee, "ann@firm.example", "pw");
        Assert.True(portal.IsAuthenticated());

        var contacts = new ContactManager(x => x.tblContacts.Where(c => c.fldCurrent));
        var contact = contacts.First();
        portal.UpdateOrAddContact(contact);
        Assert.True(portal.ContactExists(contact));

        var invoices = new InvoiceManager(contact.ContactID);
        var portalInvoice = portal.UploadInvoice(invoices.First(), () => new MemoryStream(Encoding.UTF8.GetBytes("%PDF-1.4")));
        Assert.Equal("2", Json.Get(system.Firm.Get("invoices", portalInvoice), "user_id"));
        Assert.Equal("%PDF-1.4", Encoding.UTF8.GetString(system.Firm.Streams["invoices/" + portalInvoice]));

        portal.ToggleAPXPortal(true);
        Assert.Equal("true", Json.Get(system.Firm.Settings(null), "apx_enabled"));
    }
}
