using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.IO;
using System.Linq;
using System.Net;
using com.intuit.talredex.applications.adg.RESTGateway.ACService.Implementation;
using com.intuit.talredex.applications.adg.RESTGateway.CSAuthSvc.Implementation;
using com.intuit.talredex.applications.adg.RESTGateway.EF5500Svc.Domain;
using com.intuit.talredex.applications.adg.RESTGateway.EF5500Svc.Implementation;
using com.intuit.talredex.applications.adg.RESTGateway.EF5500Svc.Interface;
using com.intuit.talredex.applications.adg.RESTGateway.Exceptions;
using com.intuit.talredex.applications.adg.RESTGateway.FDPDocSvc.Domain;
using com.intuit.talredex.applications.adg.RESTGateway.FDPDocSvc.Implementation;
using com.intuit.talredex.applications.adg.RESTGateway.FENRIZAReturnDownload.Domain;
using com.intuit.talredex.applications.adg.RESTGateway.FENRIZAReturnDownload.Implementation;
using com.intuit.talredex.applications.adg.RESTGateway.FENRIZAReturnDownload.Interface;
using com.intuit.talredex.applications.adg.RESTGateway.FIDO.Implementation;
using com.intuit.talredex.applications.adg.RESTGateway.IUService.Implementation;
using com.intuit.talredex.applications.adg.RESTGateway.PaymentAccountService.Implementation;
using com.intuit.talredex.applications.adg.RESTGateway.SoftwareReleaseSvc.Implementation;
using com.intuit.talredex.applications.adg.RESTGateway.ValidationService.Domain;
using com.intuit.talredex.applications.adg.RESTGateway.ValidationService.Implementation;
using com.intuit.talredex.applications.adg.RESTGateway.WorkflowService.Implementation;
using Xunit;
using CS = com.intuit.talredex.applications.adg.RESTGateway.CSAuthSvc.Domain;
using IUS = com.intuit.talredex.applications.adg.RESTGateway.IUService.Domain;
using PAS = com.intuit.talredex.applications.adg.RESTGateway.PaymentAccountService.Domain;
using VDS = com.intuit.talredex.applications.adg.RESTGateway.ValidationService.Domain;

namespace Gateways.Tests
{
    /// <summary>040: each REST service's calls, and their error results on 400 and 500.</summary>
    [Collection("stand-ins")]
    public class RestGatewayTests
    {
        private const string AppId = "tests";
        private readonly StandIns standIns;
        private readonly string user = "u" + Guid.NewGuid().ToString("N").Substring(0, 8);

        public RestGatewayTests(StandIns standIns)
        {
            this.standIns = standIns;
        }

        private string Auth { get { return "Authorization: Bearer " + user; } }

        [Fact]
        public void SessionsRealmsPersonasAndPaymentAccounts()
        {
            var acs = new ACServiceFactory();
            var sessions = acs.GetNewACServiceGateway(acs.GetNewACSServiceConfiguration(standIns.Url + "/acs", AppId, "key"));
            sessions.AuthorizationHeader = Auth;
            Assert.Equal(sessions.GetUserSession().acssessionId, sessions.GetUserSession().acssessionId);

            var csFactory = new CSAuthSvcFactory();
            var cs = csFactory.GetNewCSAuthSvcGateway(csFactory.GetNewCSAuthSvcConfiguration(standIns.Url + "/csauth", AppId));
            cs.AuthorizationHeader = Auth;
            Assert.True(cs.getRealm("firm-" + user, "94043").noCACIFound);
            string realmId = cs.createRealm(new CS.Realm { displayName = new List<string> { "Firm" } }, "firm-" + user).realmId;
            cs.setRealm("firm-" + user, realmId);
            Assert.Equal(realmId, cs.getRealm("firm-" + user, "94043").firm.realmId);

            var iusFactory = new IUServiceFactory();
            var ius = iusFactory.GetNewIUServiceGateway(iusFactory.GetNewIUServiceConfiguration(standIns.Url + "/ius", AppId));
            ius.AuthorizationHeader = Auth;
            string realm = ius.CreateUserRealm("me", new IUS.Realm { displayName = { "Firm" } }).realm[0].realmId;
            ius.CreateGrant(new IUS.Grant { realmId = realm, offeringId = AppId });
            Assert.Single(ius.GetUserRealm("me", ius.GetRealmFilter()).realm.Single().grant);
            var invited = ius.InviteUsers(realm, new IUS.Invite { persona = { new IUS.Persona { userId = "clerk", role = { new IUS.Role { name = "employee" } } } } }).Single();
            Assert.Equal("ADMIN", ius.GetCurrentPersona(realm).role[0].name);
            Assert.Equal("clerk", ius.GetPersonas(realm, new List<string> { "employee" }).Single().userId);
            ius.RemovePersona(invited.personaId);
            Assert.Single(ius.GetPersonas(realm, null));
            Assert.Equal("join", ius.RequestToJoin(realm, "https://admin.example", "hi").Single().type);
            Assert.NotNull(ius.SendChannelConfirmation(new IUS.ChannelConfirmation { channelType = "EMAIL" }));

            var pasFactory = new PASFactory();
            var pas = pasFactory.GetNewPASGateway(pasFactory.GetNewPASConfiguration(standIns.Url + "/pas", AppId, "APPROVE"));
            ((PASGateway)pas).AuthorizationHeader = Auth;
            Assert.Equal("PENDING", pas.CreatePaymentAccount(new PAS.PaymentsAccount { realmId = realm, BusinessInfo = new PAS.BusinessInfo { businessName = "Firm" } }).caseStatus);
            Assert.Equal("PENDING", pas.GetPaymentAccounts().Single().Status);
            Assert.Equal("Firm", pas.GetUserCompanies().Single().names[0]);
        }

        [Fact]
        public void SignaturesDocumentsLinksAndTaxFormData()
        {
            var ef = new EF5500SvcGateway(new EF5500SvcConfiguration(standIns.Url + "/ef5500")) { AuthorizationHeader = Auth };
            string id = "r-" + user;
            var signature = ef.CreateSignature(new SignatureDetail { taxReturnId = id, year = "2019", documentUrl = "https://d.example/" + id,
                signees = new List<Signee> { new Signee { email = "a@example.com" } } });
            Assert.Equal("ACCEPTED", ef.UpdateSignature(new SignatureInfo { taxReturnId = id, returnStatus = "ACCEPTED" }).returnStatus);
            Assert.Equal("ACCEPTED", ef.GetSignature(id).returnStatus);
            Assert.Contains(ef.GetSignature(false, 2019).signatureDetails, s => s.taxReturnId == id);
            ef.MarkSignaturesDownloaded(new SigneeIds { signeeIds = new List<string> { signature.signees[0].signeeId } }, id);
            Assert.DoesNotContain(ef.GetSignature(false, 2019).signatureDetails, s => s.taxReturnId == id);

            var fdp = new FDPDocSvcGateway(new FDPDocSvcConfiguration(standIns.Url + "/fdp")) { AuthorizationHeader = Auth };
            byte[] pdf = { 0x25, 0x50, 0x44, 0x46, 0x0d, 0x0a, 0xff, 0x00, 0x2d, 0x2d };
            string location = fdp.uploadDocument(new MemoryStream(pdf), new Document { commonAttributes = new CommonAttributes("r.pdf", DocumentType.W2) });
            var copy = new MemoryStream();
            fdp.downloadDocumentSource(location, copy);
            Assert.Equal(pdf, copy.ToArray());
            Assert.Equal("OK", fdp.configurePermissions(location.Substring(location.LastIndexOf('/') + 1), new DocumentPermission("p1")));

            var links = new FENRIZAReturnDownloadGateway(new FENRIZAReturnDownloadSvcConfiguration(standIns.Url + "/fenriza")) { AuthorizationHeader = Auth };
            Assert.StartsWith(standIns.Url + "/fenriza/d/", links.createAccessUrl(new ReturnDocument { documentUrl = location }));

            var fido = new FIDOGatewayFactory().GetGateway();
            RESTError error;
            string email = user + "@example.com";
            Assert.True(fido.InviteUsers(standIns.Url + "/fido/v1/invitations", new InvitationPostRequest
                { invitees = new List<Invitee> { new Invitee { firstName = "Kurt", email = email } } }, Auth, out error).inviteeResults.Single().success);
            var job = fido.GetJobStatuses(standIns.Url + "/fido/v1/jobs", Auth, out error).jobs.Single(j => j.@params["email"] == email);
            job.status = TaxFormDataJobStatus.DATAIMPORTED;
            Assert.Equal(TaxFormDataJobStatus.DATAIMPORTED, fido.UpdateJobStatus(standIns.Url + "/fido/v1/jobs/" + job.id, job, Auth, out error).status);
            Assert.StartsWith("<RecognitionResults><Field name=\"firstName\">Kurt</Field>", fido.DownloadFidoDocument(job.documentUrl, Auth));
        }

        [Fact]
        public void CatalogValidationsAndWorkflowJobs()
        {
            string release = Path.Combine(standIns.Host.DataFolder, "srs", "P" + user, "40", "Release");
            Directory.CreateDirectory(release);
            File.WriteAllText(Path.Combine(release, "setup.exe"), "abc");
            var srsFactory = new SoftwareReleaseSvcFactory();
            var srs = srsFactory.GetNewSoftwareReleaseSvcGateway(srsFactory.GetNewSoftwareReleaseSvcConfiguration(standIns.Url + "/srs", AppId));
            ((SoftwareReleaseSvcGateway)srs).AuthorizationHeader = Auth;
            var item = srs.getProductCatalog("P" + user, "40", null).Items.Single();
            Assert.Equal("3", item.size);
            Assert.Equal("a9993e364706816aba3e25717850c26c9cd0d89d", item.hash);

            var vdsFactory = new VDSFactory();
            var vds = vdsFactory.GetNewVDSGateway(vdsFactory.GetNewVDSConfiguration(standIns.Url + "/vds", AppId));
            var address = new VDS.Address { streetAddress = "1 " + user + " Way", city = "Reno", region = "NV", postalCode = "89501" };
            Assert.Equal(ValidationStatusEnum.SUCCESS, vds.ValidatePhysicalAddress(address, Auth).Status);
            address.postalCode = "89502";
            Assert.Equal("89501", vds.ValidatePhysicalAddress(address, Auth).Matches.Single().postalCode);
            Assert.Equal(ValidationStatusEnum.SUCCESS, vds.ValidateBankAccount(new VDS.Account { name = "Bank " + user, routingNumber = "011000015", accountNumber = "12345" }, Auth).Status);
            Assert.Equal("Bank " + user, vds.LookupBankAccount(new VDS.Account { routingNumber = "011000015" }, Auth).Entity.name);
            Assert.Equal("(775) 555-0100", vds.ValidatePhone("775.555.0100", Auth).Entity.value);
            Assert.Equal(ValidationStatusEnum.SUCCESS, vds.ValidateEIN(new EINLookUp { ein = "12-3456789" }, Auth).Status);
            Assert.Equal(ValidationStatusEnum.SUCCESS, vds.ValidateSSN(new SSNLookUp { ssn = "123-45-6789" }, Auth).Status);

            var wms = new WMSGateway(new WMSConfiguration { BaseUrl = standIns.Url + "/wms", Timeout = TimeSpan.FromSeconds(30) });
            string jobId = wms.CreateJob(wms.BuildJob("https://d.example/1", "CAN", user), Auth, AppId);
            var job = wms.GetJob(jobId, Auth, AppId);
            Assert.Equal(user, job.ClientID);
            job.status = "DONE";
            Assert.Equal(2, wms.UpdateJob(job, Auth, AppId).version);
            Assert.Equal(jobId, wms.GetJobs(new NameValueCollection { { "status", "DONE" } }, Auth, AppId).Single(j => j.ClientID == user).id.value);
        }

        private void Fault(string service, int status)
        {
            new WebClient().UploadString(standIns.Url + service + "/faults/" + status, "");
        }

        [Fact]
        public void ErrorResultsOn400And500()
        {
            var vdsFactory = new VDSFactory();
            var vds = vdsFactory.GetNewVDSGateway(vdsFactory.GetNewVDSConfiguration(standIns.Url + "/vds", AppId));
            var refused = vds.ValidateBankAccount(new VDS.Account { routingNumber = "011000016", accountNumber = "12" }, Auth);
            Assert.Equal(ValidationStatusEnum.INTERACTION_REQUIRED, refused.Status);
            Assert.Equal(new[] { "routingNumber", "accountNumber" }, refused.ValidationErrors.Select(e => e.location));
            Fault("/vds", 500);
            var failed = vds.ValidatePhone("775.555.0100", Auth);
            Assert.Equal(ValidationStatusEnum.FAILED, failed.Status);
            Assert.IsType<RequestServerException>(failed.Exception);

            var fido = new FIDOGatewayFactory().GetGateway();
            RESTError error;
            Assert.Null(fido.InviteUsers(standIns.Url + "/fido/v1/invitations", new InvitationPostRequest { invitees = new List<Invitee>() }, Auth, out error));
            Assert.Equal("INVALID_INVITEE", error.code);
            Fault("/fido", 500);
            Assert.Empty(fido.GetJobStatuses(standIns.Url + "/fido/v1/jobs", Auth, out error).jobs);
            Assert.Equal("FAULT", error.code);

            var wms = new WMSGateway(new WMSConfiguration { BaseUrl = standIns.Url + "/wms", Timeout = TimeSpan.FromSeconds(30) });
            var unfinished = wms.BuildJob("https://d.example/1", "CAN", user);
            unfinished.status = null;
            Assert.Equal(HttpStatusCode.BadRequest, Assert.Throws<RequestClientException>(() => wms.CreateJob(unfinished, Auth, AppId)).StatusCode);
            Assert.Throws<NotFoundException>(() => wms.GetJob("no-such-job", Auth, AppId));
            Fault("/wms", 500);
            Assert.Throws<RequestServerException>(() => wms.GetJobs(new NameValueCollection(), Auth, AppId));
        }

        [Fact]
        public void ARefusedConnectionReachesTheCallerAsItsWebException()
        {
            var listener = new System.Net.Sockets.TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();

            var fido = new FIDOGatewayFactory().GetGateway();
            RESTError error;
            var refused = Assert.Throws<WebException>(() => fido.GetJobStatuses("http://127.0.0.1:" + port + "/fido/v1/jobs", Auth, out error));
            Assert.Equal(WebExceptionStatus.ConnectFailure, refused.Status);
        }
    }
}
