using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using cytelor;
using LinqLayer;
using PortalService.ServiceModel;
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

    [Fact]
    public void ProjectWithPhases_FileUploadAddsIt_ThenUpdated()
    {
        var portal = SignedIn();
        // A description's phases: sent in their order, without the one hidden from the portal.
        var description = Insert("INSERT INTO valTblProjectDescriptions (fldProjectDesc) VALUES (@p0)", "Audit");
        var status = 0;
        foreach (var phase in new[] { Tuple.Create("Planning", 2, true), Tuple.Create("Fieldwork", 1, true), Tuple.Create("Partner review", 3, false) })
        {
            status = Insert("INSERT INTO valTblProjectStatuses (fldProjectStatusDesc, AllowViewOnPortal) VALUES (@p0, @p1)", phase.Item1, phase.Item3);
            system.Scalar("INSERT INTO tblProjectDescriptionStatusRelationships (fldProjectDescriptionID, fldProjectStatusID, fldSortOrder) VALUES (@p0, @p1, @p2)", description, status, phase.Item2);
        }
        var projectID = Insert("INSERT INTO tblProject (fldProjectContactID, fldProjectDescriptionID, fldYear, fldCurrentStatusID) VALUES (1, @p0, 2026, @p1)", description, status);
        var file = Path.Combine(system.Folder, "audit.txt");
        File.WriteAllText(file, "Trial balance");

        var fileID = portal.UploadAsync(new FileInfo(file), 1, projectID, null, 0, true).Result;

        var projects = new ProjectManager(projectID, (byte)1);
        var project = projects.First();
        Assert.Equal(project.PortalID.ToString(), Json.Get(system.Firm.Get("files", fileID), "project_id"));
        Assert.Equal("Fieldwork,Planning", Json.Get(system.Firm.Get("projects", project.PortalID), "phases"));
        project.DueDateManage = new DateTime(2027, 4, 15);
        portal.UpdateOrAddProject(project);
        Assert.Equal("1807747200", Json.Get(system.Firm.Get("projects", project.PortalID), "due_date"));
    }

    [Fact]
    public void RemoteQuestionnaire_GetsALinkPerRecipient_AndASignedDocumentDownloads()
    {
        var portal = SignedIn();
        var links = portal.SendRemoteQuestionnaire(1, new List<RemoteQuestionnaireRecipientInformation> {
            new RemoteQuestionnaireRecipientInformation { recipient_name = "Carl Client", reference_id = 1 },
            new RemoteQuestionnaireRecipientInformation { recipient_name = "Cora Client", reference_id = 1 } });
        Assert.Equal(new[] { "Carl Client", "Cora Client" }, links.Select(x => x.recipient_name));
        Assert.All(links, x => Assert.StartsWith(system.Web.BaseUrl + "questionnaire/remote/", x.recipient_url));
        Assert.NotEqual(links[0].recipient_url, links[1].recipient_url);

        var signed = Encoding.UTF8.GetBytes("%PDF-1.4 signed");
        var signature = system.Firm.Add("esignature", Json.Object(Json.Str("document", Convert.ToBase64String(signed))));
        var copy = new MemoryStream();
        using (var stream = portal.DownloadESignatureFile(int.Parse(Json.Get(signature, "id"))))
            stream.CopyTo(copy);
        Assert.Equal(signed, copy.ToArray());
    }

    [Fact]
    public void RemoteQuestionnaire_LinkingADeletedOne_IsSentAsValidJson()
    {
        var portal = SignedIn();
        var questionnaire = Insert("INSERT INTO tblQuestionnaires (fldQuestionnaireData) VALUES (@p0)", "{\"Name\":\"Organizer 2027\",\"EntityTypeIDs\":[],\"Questions\":[]}");
        system.Scalar("INSERT INTO tblQuestionnaireLinks (fldParentQuestionnaireID, fldOnQuestionID, fldOnAnswerID, fldLinkedQuestionnaireID) VALUES (@p0, 0, 0, @p1)", questionnaire, questionnaire + 1000);
        system.Scalar("INSERT INTO tblQuestionnaireLinks (fldParentQuestionnaireID, fldOnQuestionID, fldOnAnswerID, fldLinkedQuestionnaireID) VALUES (@p0, 0, 0, @p0)", questionnaire);

        var link = portal.SendRemoteQuestionnaire(questionnaire, new List<RemoteQuestionnaireRecipientInformation> {
            new RemoteQuestionnaireRecipientInformation { recipient_name = "Carl Client", reference_id = 1 } }).Single();

        var sent = system.Firm.All("questionnaire_remote").Single(x => link.recipient_url.EndsWith(Json.Get(x, "uuid")));
        // JSON allows no trailing comma (Json.NET reads one anyway).
        Assert.DoesNotContain(",]", Json.Get(sent, "questionnaire"));
        var sentQuestionnaire = Assert.Single(Newtonsoft.Json.Linq.JObject.Parse(Json.Get(sent, "questionnaire"))["questionnaires"]);
        // The link back to the questionnaire itself is sent too.
        Assert.Equal(2, sentQuestionnaire["links"].Count());
    }

    [Fact]
    public void Payment_WithoutAPdfFunction_PutsItsInvoiceOnThePortal()
    {
        var portal = SignedIn();
        var invoiceID = Insert("INSERT INTO tblInvoice (fldContactID, fldInvoiceDate, fldInvoiceAmount) VALUES (1, @p0, 80)", new DateTime(2026, 11, 2));
        var paymentID = Insert("INSERT INTO tblPayment (fldPaymentContactID, fldPaymentDate, fldPaymentAmount) VALUES (1, @p0, 80)", new DateTime(2026, 11, 20));
        Insert("INSERT INTO tblPaymentInvoice (fldPIPaymentID, fldPIInvoiceID, fldPIAmount) VALUES (@p0, @p1, 80)", paymentID, invoiceID);

        portal.UploadPayment(new PaymentManager(false).First(x => x.PaymentID == paymentID), "Desktop", null);

        var portalInvoice = Convert.ToInt32(system.Scalar("SELECT fldPortalID FROM tblInvoice WHERE fldInvoiceID = @p0", invoiceID));
        Assert.Equal("2", Json.Get(system.Firm.Get("invoices", portalInvoice), "user_id"));
    }

    [Fact]
    public void StoredCredentialsThePortalRefuses_AreNotTriedAgainAtEveryTokenRequest()
    {
        var logins = 0;
        var employee = Fake<cytelor.Data.IEmployee>(x => x.Method.Name == "get_PortalEmailAddress" ? "ann@firm.example" : x.Method.Name == "get_PortalPassword" ? "old password" : null);
        var context = Fake<cytelor.Data.IDbContext>(x => x.Method.Name == "GetCurrentEmployee" ? employee : null);
        var db = Fake<cytelor.Data.IDbService>(x => x.Method.Name == "BeginWork" ? context : x.Method.ReturnType.IsValueType ? Activator.CreateInstance(x.Method.ReturnType) : null);
        var http = Fake<cytelor.Http.IHttpClient>(x => { logins++; throw new System.Net.WebException("401 Unauthorized"); });
        var auth = new cytelor.Business.UserAuthenticator(db, http, NodaTime.SystemClock.Instance);

        Assert.Throws<System.Net.WebException>(() => auth.GetToken());
        // Within 5 seconds of a failed login the next requests go without a token.
        Assert.Equal("", auth.GetToken());
        Assert.Equal(1, logins);
    }

    private static T Fake<T>(Func<Castle.DynamicProxy.IInvocation, object> answer) where T : class
    {
        return new Castle.DynamicProxy.ProxyGenerator().CreateInterfaceProxyWithoutTarget<T>(new Answer(answer));
    }

    private class Answer : Castle.DynamicProxy.IInterceptor
    {
        private readonly Func<Castle.DynamicProxy.IInvocation, object> answer;
        public Answer(Func<Castle.DynamicProxy.IInvocation, object> answer) { this.answer = answer; }
        public void Intercept(Castle.DynamicProxy.IInvocation invocation) { invocation.ReturnValue = answer(invocation); }
    }

    private IPortalManager SignedIn()
    {
        PortalConfig.PortalEndpointFunc = () => system.Web.BaseUrl;
        var employee = new EmployeeManager(true).First();
        RegistrySettings.EmployeeID = employee.EmployeeID;
        PortalManager.Instance.SignIn(employee, "ann@firm.example", "pw");
        return PortalManager.Instance;
    }

    private int Insert(string sql, params object[] values)
    {
        return Convert.ToInt32(system.Scalar(sql + "; SELECT SCOPE_IDENTITY()", values));
    }
}
