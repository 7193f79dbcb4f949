using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading.Tasks;
using System.Windows;
using System.Xml.Linq;
using calneZa.Cloud;
using calneZa.Cloud.Extensions;
using calneZa.Containers;
using calneZa.eSign;
using calneZa.Extensions;
using Microsoft.Win32;
using Newtonsoft.Json;
using Xunit;

/// <summary>
/// 009's e-sign control logic that runs without its WPF window: the template JSON, the upload container
/// sent in default and template modes, and the company record, against the e-sign stand-in found
/// through the registry's ESignServiceURL.
/// </summary>
public class ESignTests : IDisposable
{
    private const string SettingsKey = @"Software\Dormetro\SecAttr";
    private readonly string folder = Path.Combine(Path.GetTempPath(), "esign-tests-" + Guid.NewGuid().ToString("N"));
    private readonly WebServices.Host host;

    public ESignTests()
    {
        host = WebServices.Host.Start(0, folder);
        using (var key = Registry.LocalMachine.CreateSubKey(SettingsKey))
            key.SetValue("ESignServiceURL", host.BaseUrl + "v2/EsignService.svc");
    }

    public void Dispose()
    {
        using (var key = Registry.LocalMachine.OpenSubKey(SettingsKey, true))
            key.DeleteValue("ESignServiceURL", false);
        host.Dispose();
        Directory.Delete(folder, true);
    }

    [Fact]
    public void TemplateJsonKeepsEveryField()
    {
        var fields = new List<ESignTemplateField>
        {
            new ESignTemplateField { Type = DraggableType.Field, MergeFieldType = MergeFieldType.City, Left = 150, Top = 75.5, Width = 120, Height = 30, PageNum = 2, ItemPlaceHolderCorrds = new Point(210, 90.5) },
            new ESignTemplateField { Type = DraggableType.Signature, IsSecondary = true, PageNum = 1, ItemPlaceHolderCorrds = new Point(5, 6) }
        };

        var read = JsonConvert.DeserializeObject<List<ESignTemplateField>>(JsonConvert.SerializeObject(fields));

        Assert.Equal(JsonConvert.SerializeObject(fields), JsonConvert.SerializeObject(read));
        Assert.Equal(new Point(210, 90.5), read[0].ItemPlaceHolderCorrds);
        Assert.Equal(MergeFieldType.City, read[0].MergeFieldType);
        Assert.True(read[1].IsSecondary);
    }

    [Fact]
    public void APlaceBelowTheLastPageIsOnTheLastPage()
    {
        var pages = new PDFPageData();
        pages.AddPageDimension(100, 80, 1);
        pages.AddPageDimension(100, 80, 2);

        var page = Task.Run(() => 250.0.PDFPageNumber(pages));

        Assert.True(page.Wait(5000), "PDFPageNumber did not return");
        Assert.Equal(2, page.Result);
    }

    private static UploadContainer CreateUploadContainer(ESignContainer container, ESignControlMode mode, bool isFormRequest) =>
        (UploadContainer)typeof(ESignDocumentControlExtensions).GetMethod("CreateUploadContainer", BindingFlags.NonPublic | BindingFlags.Static)
            .Invoke(null, new object[] { "Sample Company", "office@example.com", "Ann", "Staff", "100001", 3, "Engagement.pdf",
                "Engagement-1.PDF", "ACCESS-1", isFormRequest, 7, container, mode, true, false, "2" });

    [Fact]
    public void DocumentIsSentWithItsSignersOrAsATemplate()
    {
        byte[] pdf = { 0x25, 0x50, 0x44, 0x46 };
        var container = new ESignContainer(7);
        container.Items.Add(new ESignatureField { FieldType = DraggableType.Signature, FullName = "Bob Client", Email = "bob@example.com", PageNum = 1 });
        container.Items.Add(new ESignatureField { FieldType = DraggableType.Field, MergeFieldType = MergeFieldType.City.GetDescriptionAttribute(), PageNum = 2 });
        container.Contacts = new[] { new calneZa.eSign.ESignContact { FirstName = "Bob", LastName = "Client", Email = "bob@example.com", SignerOrder = 1, CountSign = 1, Questions = new Question[0] } };
        var client = CloudUtility.GetESignServiceClient();

        UploadContainer upload = CreateUploadContainer(container, ESignControlMode.Default, false);
        client.Upload(pdf, upload);

        string stored = Path.Combine(folder, "esign", "documents", "ACCESS-1");
        Assert.Equal(pdf, File.ReadAllBytes(stored + ".pdf"));
        XElement sent = XElement.Load(stored + ".xml");
        Func<XElement, string, string> value = (e, name) => e.Descendants().First(x => x.Name.LocalName == name).Value;
        Assert.Equal("bob@example.com", value(sent.Descendants().First(x => x.Name.LocalName == "Signers"), "Email"));
        Assert.Equal("engagement-1.pdf", value(sent, "FilePath"));
        Assert.Equal("100001", value(sent, "LemonstandID"));
        var json = JsonConvert.DeserializeObject<ESignContainer>(value(sent, "JsonData"));
        Assert.Equal(7, json.ReferenceID);
        Assert.Equal(new[] { "", "City" }, json.Items.Select(x => x.MergeFieldType ?? ""));

        var form = new PdfFormContainer2
        {
            container = CreateUploadContainer(container, ESignControlMode.Template, true),
            groupName = "",
            Contacts = new[] { new FormContact { Email = "bob@example.com", Parameters = new Dictionary<string, string> { { "Email", "bob@example.com" }, { "City", "Springfield" } } } }
        };
        int id = client.UploadFormRequest2(pdf, form);

        XElement formSent = XElement.Load(Path.Combine(folder, "esign", "forms", id + ".xml"));
        Assert.Empty(formSent.Descendants().First(x => x.Name.LocalName == "Signers").Elements());
        Assert.Equal("true", value(formSent, "IsFormRequest"));
    }

    [Fact]
    public void CompanyIsRegisteredFromTheCompanyRecord()
    {
        using (var server = SqlServer.TdsServer.Start(0, folder))
        {
            string schema = Path.Combine(RepositoryRoot(), "LinqLayer", "Schema");
            SqlServer.TdsServer.LoadSchema(server.Port, "PelriNorPro", Path.Combine(schema, "PelriNorPro.sql"));
            foreach (var file in Directory.GetFiles(schema, "*.sql").Where(x => Path.GetFileName(x) != "PelriNorPro.sql").OrderBy(x => x))
                SqlServer.TdsServer.LoadSchema(server.Port, "PelriNorPro", file);
            LinqLayer.Utility.ForceOverrideSQLConnectionString($"Data Source=127.0.0.1,{server.Port};Initial Catalog=PelriNorPro;User ID=sa;Password=sa");

            CloudUtility.AddCompanyRecordIfNotExists();
        }

        XElement company = XElement.Load(Path.Combine(folder, "esign", "companies", "100001.xml"));
        Func<string, string> value = name => company.Elements().First(x => x.Name.LocalName == name).Value;
        Assert.Equal("Sample Company", value("company_name"));
        Assert.Equal("1 Sample Street", value("address_line_1"));
        Assert.Equal("62701", value("zip"));
        Assert.Equal("sample-portal-key", value("api_key"));
    }

    private static string RepositoryRoot()
    {
        var dir = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
        while (!Directory.Exists(Path.Combine(dir.FullName, "LinqLayer", "Schema"))) dir = dir.Parent;
        return dir.FullName;
    }
}
