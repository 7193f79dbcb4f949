using System;
using System.IO;
using System.Linq;
using LinqLayer;
using Microsoft.Win32;
using Portal2;
using Xunit;

/// <summary>
/// The company database in the SQL Server stand-in and the Portal 2 stand-in, both on free ports with temporary folders,
/// the registry values the README's set-up writes (in a private registry), and the firm created on the portal the
/// way the desktop program does it: its settings saved, then Manager.Instance.CreateFirm.
/// </summary>
public sealed class PortalFixture : IDisposable
{
    private readonly SqlServer.TdsServer sql;
    public string Folder { get; } = Path.Combine(Path.GetTempPath(), "portal2-tests-" + Guid.NewGuid().ToString("N"));
    public WebServices.Host Web { get; }
    public IManager Portal { get; }

    public PortalFixture()
    {
        Directory.CreateDirectory(Folder);
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Folder, "registry"));
        sql = SqlServer.TdsServer.Start(0, Folder);
        var schema = Path.Combine(RepositoryRoot(), "LinqLayer", "Schema");
        foreach (var file in Directory.GetFiles(schema, "*.sql").OrderBy(x => Path.GetFileName(x) == "PelriNorPro.sql" ? "" : x))
        {
            try { SqlServer.TdsServer.LoadSchema(sql.Port, "PelriNorPro", file); }
            catch (Exception ex) { Console.WriteLine(file + ": " + ex.Message); }
        }
        Utility.ForceOverrideSQLConnectionString("Data Source=127.0.0.1," + sql.Port + ";Initial Catalog=PelriNorPro;User ID=sa;Password=sa");
        Web = WebServices.Host.Start(0, Path.Combine(Folder, "web"));
        SetRegistry("IXTEVEXDebuggingEnabled", "False");
        using (var key = Registry.LocalMachine.CreateSubKey(@"Software\Dormetro\SecAttr"))
        {
            key.SetValue("Portal2Endpoint", Web.BaseUrl + "portal2");
            key.SetValue("Portal2AdminEmail", "admin@portal.example");
            key.SetValue("Portal2AdminPassword", "secret");
        }

        var company = MyCompany.get_Cache(0);
        company.MyCompany2.Portal2Enabled = true;
        company.MyCompany2.Portal2SubDomain = "samplefirm";
        company.Save();
        Portal = Manager.Instance;
        string error = null;
        Assert.True(Portal.ValidateSubDomain("samplefirm", ref error));
        Portal.CreateFirm(company);
        // The key was read when the kernel was built; the desktop program reads it again at its next start.
        long account = Manager.APICredsFactory().AccountNumber;
        Manager.APICredsFactory = () => new PortalServiceModel.ViewModels.APICreds { AccountNumber = account, APIKey = company.MyCompany2.Portal2APIKey, EmployeeName = "IXTEVEX" };
    }

    public static void SetRegistry(string name, string value)
    {
        using (var key = Registry.LocalMachine.CreateSubKey(@"Software\Dormetro\SecAttr"))
            key.SetValue(name, value);
    }

    /// <summary>A record the stand-in keeps, as JSON text (null when there is none).</summary>
    public string Stored(string collection, int id)
    {
        var file = Path.Combine(Folder, "web", "portal2", collection, id + ".json");
        return File.Exists(file) ? File.ReadAllText(file) : null;
    }

    public Contact NewContact(string name)
    {
        using (var contacts = new ContactManager())
        {
            var contact = contacts.AddNew();
            contact.ContactTable.fldCompanyName = name;
            contact.ContactTable.fldWorkPhone = "(555) 123-4567";
            contact.ContactTable.fldCurrent = true;
            contacts.Save();
            return contact;
        }
    }

    /// <summary>A contact known to the portal as a tax entity.</summary>
    public Contact NewTaxEntity(string name)
    {
        var contact = NewContact(name);
        Assert.True(Portal.CreateTaxEntity(contact));
        return contact;
    }

    public Invoice NewInvoice(Contact contact, decimal amount)
    {
        using (var invoices = new InvoiceManager(-1))
        {
            var invoice = invoices.AddNew();
            invoice.InvoiceTable.fldContactID = contact.ContactID;
            invoice.InvoiceTable.fldInvoiceDate = DateTime.Today;
            invoice.InvoiceTable.fldInvoiceAmount = amount;
            invoices.Save();
            return invoice;
        }
    }

    public string NewFile(string name, string text)
    {
        var path = Path.Combine(Folder, name);
        File.WriteAllText(path, text);
        return path;
    }

    private static string RepositoryRoot()
    {
        var dir = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
        while (!Directory.Exists(Path.Combine(dir.FullName, "LinqLayer", "Schema"))) dir = dir.Parent;
        return dir.FullName;
    }

    public void Dispose()
    {
        Web.Dispose();
        sql.Dispose();
        Directory.Delete(Folder, true);
    }
}

[CollectionDefinition("Portal2")]
public class PortalCollection : ICollectionFixture<PortalFixture>
{
}
