using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net.Http;
using System.Text;
using LinqLayer;
using Ninject;
using Portal2.Bootstrapper;
using Portal2.Services;
using PortalServiceModel.ViewModels;
using Xunit;
using APXPaymentInfo = LinqLayer.APXPaymentInfo;

/// <summary>The jobs of 037 Portal2, each through Manager.Instance as the desktop program calls it.</summary>
[Collection("Portal2")]
public class PortalJobTests
{
    private readonly PortalFixture f;
    private Portal2.IManager Portal => f.Portal;

    public PortalJobTests(PortalFixture f)
    {
        this.f = f;
    }

    [Fact]
    public void FirmIsCreatedWithItsKeySavedAndItsSettingsRead()
    {
        Assert.True(Portal.IsPortal2Enabled());
        using (var company = new MyCompany(0))
            Assert.False(string.IsNullOrEmpty(company.MyCompany2.Portal2APIKey));
        Assert.True(Portal.IsPortal2Authenticated().Result);
        Assert.Equal("samplefirm", Portal.GetFirmSubDomain());
        Assert.Equal("", Portal.GetLogoExt());
        Assert.EndsWith("/samplefirm/settings", Portal.GetFirmSettingsURL());
        string error = null;
        Assert.False(Portal.ValidateSubDomain("bad name!", ref error));
        Assert.Equal("The sub-domain may hold only letters, digits and inner hyphens.", error);
    }

    [Fact]
    public void ApxCardPaymentsAreSetUpAndCardsKept()
    {
        var contact = f.NewTaxEntity("Card, Carl");
        Assert.True(Portal.UploadAPXInfo("profile-1", "merchant-1", true));
        Assert.True(Portal.IsAPXEnabled());
        Assert.True(Portal.UpdateAPXSurchargeClient(true));
        Assert.Contains("\"APXSurchargeClient\":true", f.Stored("firms", 100001));

        APXPaymentInfo card;
        using (var cards = new APXPaymentInfoManager())
        {
            card = cards.AddNew();
            card.PaymentMethodID = "pm-7";
            card.PaymentType = "Visa";
            card.FourDigitNum = "4242";
            card.ExpirationDate = "12/27";
            card.AccountName = "Carl Card";
            card.PayerID = "payer-7";
            cards.Save();
        }
        int method = Portal.CreateAPXPaymentMethod(contact.TaxEntityID, card);
        Assert.Contains(Portal.GetAllAPXPaymentMethods(), m => m.ID == method && m.TaxEntityID == contact.TaxEntityID && m.PaymentMethodID == "pm-7"
            && m.PaymentType == "Visa" && m.FourDigitNum == "4242" && m.ExpirationDate == "12/27" && m.AccountName == "Carl Card" && m.PayerID == "payer-7");
        Assert.True(Portal.DeleteAPXPaymentMethod(method));
        Assert.DoesNotContain(Portal.GetAllAPXPaymentMethods(), m => m.ID == method);

        Assert.True(Portal.DeleteAPXInfo());
        Assert.False(Portal.IsAPXEnabled());
    }

    [Fact]
    public void TaxEntityIsCreatedFromAContactUpdatedAndDeleted()
    {
        var contact = f.NewContact("Roe, Jane");
        Assert.True(Portal.CreateTaxEntity(contact));
        Assert.True(contact.TaxEntityID > 0);
        using (var saved = new ContactManager(contact.ContactID, ContactManager.ID_Type.ContactID))
            Assert.Equal(contact.TaxEntityID, saved.Single().TaxEntityID);
        Assert.Contains("\"FileAs\":\"Roe, Jane\"", f.Stored("taxentities", contact.TaxEntityID));
        Assert.Contains("\"WorkPhone\":\"5551234567\"", f.Stored("taxentities", contact.TaxEntityID));

        contact.ContactTable.fldCompanyName = "Roe-Smith, Jane";
        Assert.True(Portal.UpdateTaxEntity(contact));
        Assert.Contains("\"FileAs\":\"Roe-Smith, Jane\"", f.Stored("taxentities", contact.TaxEntityID));

        Assert.True(Portal.DeleteTaxEntity(contact.TaxEntityID));
        Assert.Null(f.Stored("taxentities", contact.TaxEntityID));
        Assert.False(Portal.UpdateTaxEntity(contact));
    }

    [Fact]
    public void UsersAreLinkedToTaxEntitiesByEmail()
    {
        var contact = f.NewTaxEntity("Link, Lee");
        Assert.True(Portal.CreateUser("lee@link.example", "Lee", "Link"));
        Assert.True(Portal.LinkUserToTaxEntity(contact.TaxEntityID, "lee@link.example"));
        Assert.Contains(Portal.GetTaxEntityUsersForUser("lee@link.example"), x => x.TaxEntity_ID == contact.TaxEntityID);

        Assert.True(Portal.RemoveUserFromTaxEntity(contact.TaxEntityID, "lee@link.example"));
        Assert.Empty(Portal.GetTaxEntityUsersForUser("lee@link.example"));
        Assert.False(Portal.LinkUserToTaxEntity(contact.TaxEntityID, "nobody@link.example"));
    }

    [Fact]
    public void PortalUsersAreCreatedAndListedPerFirmAndTaxEntity()
    {
        var contact = f.NewTaxEntity("User, Uma");
        Assert.True(Portal.CreateUser("uma@user.example", "Uma"));
        Assert.Contains(Portal.GetAllUsersByFirm(), u => u.Email == "uma@user.example" && u.FirstName == "Uma");
        Assert.Empty(Portal.GetAllUsers(contact.TaxEntityID));
        Portal.LinkUserToTaxEntity(contact.TaxEntityID, "uma@user.example");
        Assert.Equal("uma@user.example", Assert.Single(Portal.GetAllUsers(contact.TaxEntityID)).Email);
        Assert.False(Portal.CreateUser("uma@user.example", "Uma", "User"));
    }

    [Fact]
    public void DocumentCategoriesAreCreatedRenamedAndDeleted()
    {
        var category = new DocCategory { Description = "Tax returns" };
        category.PortalID = Portal.CreateDocumentCategory(category);
        Assert.True(category.PortalID > 0);
        category.Description = "Returns";
        Portal.UpdateDocumentCategory(category);
        Assert.Contains("\"Description\":\"Returns\"", f.Stored("categories", category.PortalID));
        Assert.True(Portal.DeleteDocumentCategory(category.PortalID));
        Assert.False(Portal.DeleteDocumentCategory(category.PortalID));
    }

    [Fact]
    public void DocumentsAreUploadedListedDownloadedUpdatedAndDeleted()
    {
        int entity = f.NewTaxEntity("Doc, Dana").TaxEntityID;
        var file = new FileInfo(f.NewFile("letter.txt", "Engagement letter"));
        var document = Portal.CreateDocument(file, entity, 0, "letter.txt", "text/plain", true, 2024, 0);
        Assert.Equal(entity, document.TaxEntity_ID);
        Assert.Null(document.Project_ID);
        Assert.Contains(Portal.GetAllDocuments(), d => d.ID == document.ID);
        Assert.Single(Portal.GetAllDocuments(entity));
        Assert.Contains(Portal.GetNewDocuments(), d => d.ID == document.ID);
        Assert.Equal("Engagement letter", Download(document.DownloadURL));
        Assert.DoesNotContain(Portal.GetNewDocuments(), d => d.ID == document.ID);

        Assert.True(Portal.UpdateDocumentDetails(entity, document.ID, "letter-2024.txt", true, 2024, null, null));
        Assert.Equal("letter-2024.txt", Portal.GetAllDocuments(entity).Single().FileName);
        File.WriteAllText(file.FullName, "Signed letter");
        Assert.True(Portal.UpdateDocument(file, document.ID, entity, 0, "signed.txt", "text/plain", null, null));
        Assert.Equal("Signed letter", Download(document.DownloadURL));

        Assert.True(Portal.DeleteDocument(entity, document.ID));
        Assert.Empty(Portal.GetAllDocuments(entity));
    }

    [Fact]
    public void InvoicesAreCreatedUpdatedDeletedAndRecreatedWhenThePortalLostThem()
    {
        var contact = f.NewTaxEntity("Bill, Bo");
        var invoice = f.NewInvoice(contact, 250m);
        string pdf = f.NewFile("invoice.pdf", "%PDF invoice");
        using (var stream = File.OpenRead(pdf))
            Assert.True(Portal.CreateInvoice(invoice, stream));
        int first = invoice.Portal2ID;
        Assert.Equal(first, Reload(invoice).Portal2ID);
        Assert.Contains("\"InvoiceTotal\":250", f.Stored("invoices", first));
        using (var stream = File.OpenRead(pdf))
            Assert.True(Portal.UpdateInvoiceAndPDF(invoice, stream));

        Assert.True(Portal.DeleteInvoice(contact.TaxEntityID, first));
        Assert.Null(f.Stored("invoices", first));
        Assert.True(Portal.UpdateInvoice(invoice, () => File.OpenRead(pdf)));
        Assert.NotEqual(first, invoice.Portal2ID);
        Assert.Equal(invoice.Portal2ID, Reload(invoice).Portal2ID);
    }

    [Fact]
    public void PaymentsAreUploadedAndOnlyNewPortalPaymentsPulled()
    {
        var contact = f.NewTaxEntity("Pay, Pat");
        var invoice = f.NewInvoice(contact, 300m);
        string pdf = f.NewFile("paid.pdf", "%PDF invoice");
        Payment payment;
        using (var payments = new PaymentManager(LinqLayer.Models.Load_Type.Parameters))
        using (var applications = new PaymentInvoiceManager(LinqLayer.Models.Load_Type.Parameters))
        {
            payment = payments.AddNew();
            payment.PaymentTable.fldPaymentContactID = contact.ContactID;
            payment.PaymentTable.fldPaymentAmount = 100m;
            payments.Save();
            var application = applications.AddNew();
            application.PaymentInvoiceTable.fldPIPaymentID = payment.PaymentID;
            application.PaymentInvoiceTable.fldPIInvoiceID = invoice.InvoiceID;
            application.PaymentInvoiceTable.fldPIAmount = 100m;
            applications.Save();
        }
        Assert.True(Portal.UploadPayment(payment, x => File.OpenRead(pdf), x => { }, x => { }));
        int uploaded;
        using (var applications = new PaymentInvoiceManager(payment.PaymentID, PaymentInvoiceManager.IDType.PaymentID, true))
            uploaded = applications.Single().Portal2ID;
        int invoiceID = Reload(invoice).Portal2ID;
        Assert.True(uploaded > 0 && invoiceID > 0);

        // The client pays the rest on the portal (the stand-in's own route, as the client's browser would).
        using (var http = new HttpClient())
            Assert.True(http.PostAsync(f.Web.BaseUrl + "portal2/api/pay", new StringContent("{\"InvoiceID\":" + invoiceID + ",\"Amount\":200}", Encoding.UTF8, "application/json")).Result.IsSuccessStatusCode);
        var pulled = Portal.GetNewPaymentApplications();
        Assert.DoesNotContain(pulled, x => x.Id == uploaded);
        var paid = Assert.Single(pulled, x => x.InvoiceId == invoiceID);
        Assert.Equal(200m, paid.Amount);
        Assert.Equal(contact.TaxEntityID, paid.UserId);
        Assert.Equal(invoiceID, Assert.Single(paid.Applications).InvoiceId);
        Assert.Single(Portal.GetNewPaymentApplicationsByInvoice(new List<int> { invoiceID }));
    }

    [Fact]
    public void QuestionnairesAreSentWithTheQuestionnairesTheyLinkTo()
    {
        int questionnaire = Portal2.Example.Questionnaires.Save();
        // The linked questionnaire links back to the first one: its link is sent with it too.
        using (var links = new QuestionnaireLinkManager(questionnaire, QuestionnaireLinkManager.IDTypes.ParentQuestionnaireID))
        using (var back = new QuestionnaireLinkManager(0, QuestionnaireLinkManager.IDTypes.ParentQuestionnaireID))
        {
            var link = back.AddNew().QuestionnaireLinkTable;
            link.fldParentQuestionnaireID = links.Single().LinkedQuestionnaireID;
            link.fldLinkedQuestionnaireID = questionnaire;
            back.Save();
        }
        string preview = Portal.CreateQuestionnairePreview(questionnaire);
        string sent = f.Stored("previews", int.Parse(preview.Substring(preview.LastIndexOf('/') + 1)));
        Assert.Contains("Organizer", sent);
        Assert.Contains("Moving", sent);
        Assert.Contains("LinkedQuestionnaireID", sent);
        var sentQuestionnaires = Newtonsoft.Json.Linq.JObject.Parse((string)Newtonsoft.Json.Linq.JObject.Parse(sent)["SerializedData"])["questionnaires"];
        Assert.Contains(sentQuestionnaires[1]["links"], x => (int)x["LinkedQuestionnaireID"] == questionnaire);

        var requests = Portal.CreateRemoteQuestionnaire(questionnaire, new List<CreateRemoteQuestionnaireRecipientDTO> { new CreateRemoteQuestionnaireRecipientDTO { RecipientName = "Jane Roe", LocalContactID = 4 } });
        var request = Assert.Single(requests);
        Assert.Equal(4, request.LocalContactID);
        Assert.StartsWith(f.Web.BaseUrl, request.RecipientUrl);
    }

    [Fact]
    public void RequestsAreLoggedOnlyWhenTheRegistryFlagIsSet()
    {
        int quiet = Request(false), logged = Request(true);
        string log = File.ReadAllText(Path.Combine(Path.GetTempPath(), "PelriNor\\Portal2_API_Logs", "Portal2_API.txt"));
        Assert.DoesNotContain("taxEntityID=" + quiet + ":", log);
        Assert.Contains("/document/getall/?taxEntityID=" + logged + ": 200", log);
    }

    /// <summary>A request on a kernel built with the logging flag as given; the tax entity ID marks its log line.</summary>
    private int Request(bool debugging)
    {
        PortalFixture.SetRegistry("IXTEVEXDebuggingEnabled", debugging ? "True" : "False");
        int marker = new Random().Next(1000000, int.MaxValue);
        using (var kernel = Portal2Bootstrapper.Initialize())
        {
            kernel.Get<IRestClientService>().InitializeClientAndTokens(f.Web.BaseUrl + "portal2/api");
            kernel.Get<IDocumentService>().GetAllDocuments(marker);
        }
        PortalFixture.SetRegistry("IXTEVEXDebuggingEnabled", "False");
        return marker;
    }

    private string Download(string url)
    {
        using (var reader = new StreamReader(Portal.DownloadDocument(url)))
            return reader.ReadToEnd();
    }

    private static Invoice Reload(Invoice invoice)
    {
        using (var invoices = new InvoiceManager(invoice.ContactID, invoice.InvoiceID))
            return invoices.Single();
    }
}
