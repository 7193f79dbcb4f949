// The 040 part of the example: each REST service's calls, then their error results on 400 and
// 500 (the 500 by the stand-in's fault switch: POST <service>/faults/500).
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
using com.intuit.talredex.applications.adg.RESTGateway.ValidationService.Implementation;
using com.intuit.talredex.applications.adg.RESTGateway.WorkflowService.Implementation;
using CS = com.intuit.talredex.applications.adg.RESTGateway.CSAuthSvc.Domain;
using IUS = com.intuit.talredex.applications.adg.RESTGateway.IUService.Domain;
using PAS = com.intuit.talredex.applications.adg.RESTGateway.PaymentAccountService.Domain;
using VDS = com.intuit.talredex.applications.adg.RESTGateway.ValidationService.Domain;

namespace Gateways
{
    public static class RestServices
    {
        private const string AppId = "talredex-desktop";

        public static void Run(string host, string user)
        {
            string auth = "Authorization: Bearer " + user;

            Console.WriteLine("== 040 ACService");
            var acs = new ACServiceFactory();
            var session = acs.GetNewACServiceGateway(acs.GetNewACSServiceConfiguration(host + "/acs", AppId, "key-1"));
            session.AuthorizationHeader = auth;
            Console.WriteLine("user session: " + session.GetUserSession().acssessionId);

            Console.WriteLine("== 040 CSAuthSvc");
            var csFactory = new CSAuthSvcFactory();
            var cs = csFactory.GetNewCSAuthSvcGateway(csFactory.GetNewCSAuthSvcConfiguration(host + "/csauth", AppId));
            cs.AuthorizationHeader = auth;
            string firm = "firm-" + user;
            var realm = cs.createRealm(new CS.Realm { displayName = new List<string> { "Lovelace CPA" } }, firm);
            Console.WriteLine("create realm: " + realm.realmId);
            cs.setRealm(firm, realm.realmId);
            var info = cs.getRealm(firm, "94043");
            Console.WriteLine("set realm, get realm: created " + info.realmCreated + ", firm realm " + info.firm.realmId + ", " + info.realmChoices.Count + " choice(s)");
            // GetIPMFirmInfo sends AuthorizationHeader as the Authorization value itself, not as "Name: value".
            cs.AuthorizationHeader = "Bearer " + user;
            Console.WriteLine("IPM firm info: grants check passed " + cs.GetIPMFirmInfo(firm, "QBO").Checks.GRANTS_CHECK.Passed);

            Console.WriteLine("== 040 EF5500Svc");
            var ef = new EF5500SvcGateway(new EF5500SvcConfiguration(host + "/ef5500")) { AuthorizationHeader = auth };
            string taxReturn = "return-" + user;
            var signature = ef.CreateSignature(new SignatureDetail { taxReturnId = taxReturn, year = "2019", documentUrl = "https://documents.example/" + taxReturn,
                signees = new List<Signee> { new Signee { email = "ada@example.com", name = "Ada", role = "TAXPAYER" } } });
            Console.WriteLine("create signature: signee " + signature.signees[0].signeeId + " " + signature.signees[0].status);
            Console.WriteLine("get signature: " + ef.GetSignature(taxReturn).documentUrl);
            Console.WriteLine("update signature: " + ef.UpdateSignature(new SignatureInfo { taxReturnId = taxReturn, returnStatus = "ACCEPTED" }).returnStatus
                + ", now " + ef.GetSignature(taxReturn).returnStatus);
            Console.WriteLine("signatures of 2019 not downloaded: " + ef.GetSignature(false, 2019).signatureDetails.Count(s => s.taxReturnId == taxReturn));
            ef.MarkSignaturesDownloaded(new SigneeIds { signeeIds = new List<string> { signature.signees[0].signeeId } }, taxReturn);
            Console.WriteLine("marked downloaded, not downloaded now: " + ef.GetSignature(false, 2019).signatureDetails.Count(s => s.taxReturnId == taxReturn)
                + ", all: " + ef.GetSignature(true, 2019).signatureDetails.Count(s => s.taxReturnId == taxReturn));

            Console.WriteLine("== 040 FDPDocSvc");
            var fdp = new FDPDocSvcGateway(new FDPDocSvcConfiguration(host + "/fdp")) { AuthorizationHeader = auth };
            string pdf = Path.GetTempFileName(), copy = Path.GetTempFileName();
            File.WriteAllBytes(pdf, System.Text.Encoding.ASCII.GetBytes("%PDF-1.4\n% return of " + user + "\n%%EOF\n"));
            string location = fdp.uploadDocument(pdf, new Document { commonAttributes = new CommonAttributes("return.pdf", DocumentType.proTaxScannedArchive) });
            Console.WriteLine("upload: " + location);
            fdp.downloadDocumentSource(location, copy);
            Console.WriteLine("download source: same bytes " + File.ReadAllBytes(copy).SequenceEqual(File.ReadAllBytes(pdf)));
            fdp.downloadDocument(location, copy);
            Console.WriteLine("download document: " + File.ReadAllText(copy).Length + " characters of JSON");
            var permission = new DocumentPermission("preparer-1", PermissionType.USER);
            permission.permissions.Add(Permission.read.ToString());
            Console.WriteLine("configure permissions: " + fdp.configurePermissions(location.Substring(location.LastIndexOf('/') + 1), permission));

            Console.WriteLine("== 040 FENRIZAReturnDownload");
            var download = new FENRIZAReturnDownloadGateway(new FENRIZAReturnDownloadSvcConfiguration(host + "/fenriza")) { AuthorizationHeader = auth };
            var returnDocument = new ReturnDocument { documentUrl = location, passwordHash = "hash" };
            returnDocument.setValidTo(DateTime.UtcNow.AddDays(7));
            Console.WriteLine("access URL: " + download.createAccessUrl(returnDocument));

            Console.WriteLine("== 040 FIDO");
            var fido = new FIDOGatewayFactory().GetGateway();
            RESTError error;
            var invited = fido.InviteUsers(host + "/fido/v1/invitations", new InvitationPostRequest { inviterName = "Lovelace CPA",
                invitees = new List<Invitee> { new Invitee { firstName = "Charles", lastName = "Babbage", email = "charles@example.com" } } }, auth, out error);
            Console.WriteLine("invite users: " + invited.inviteeResults[0].email + " " + invited.inviteeResults[0].status);
            var job = fido.GetJobStatuses(host + "/fido/v1/jobs", auth, out error).jobs.Last();
            Console.WriteLine("job statuses: " + job.status + ", document " + job.documentUrl);
            job.status = TaxFormDataJobStatus.DATARETRIEVED;
            Console.WriteLine("update job status: " + fido.UpdateJobStatus(host + "/fido/v1/jobs/" + job.id, job, auth, out error).status);
            Console.WriteLine("download document: " + fido.DownloadFidoDocument(job.documentUrl, auth));
            fido.SendMetrics(host + "/fido/v1/metrics", new MetricsData { metrics = "imported=1" }, auth);
            Console.WriteLine("send metrics: done");

            Console.WriteLine("== 040 IUService");
            var iusFactory = new IUServiceFactory();
            var ius = iusFactory.GetNewIUServiceGateway(iusFactory.GetNewIUServiceConfiguration(host + "/ius", AppId));
            ius.AuthorizationHeader = auth;
            string realmId = ius.CreateUserRealm("me", new IUS.Realm { displayName = { "Lovelace CPA" } }).realm[0].realmId;
            Console.WriteLine("create user realm: " + realmId);
            Console.WriteLine("create grant: " + ius.CreateGrant(new IUS.Grant { realmId = realmId, offeringId = AppId }).status);
            Console.WriteLine("get user realm: " + ius.GetUserRealm("me", ius.GetRealmFilter()).realm.Count(r => r.realmId == realmId && r.grant.Count == 1) + " with the grant");
            var persona = ius.InviteUsers(realmId, new IUS.Invite { persona = { new IUS.Persona { email = new IUS.EMail { address = "charles@example.com" },
                role = { new IUS.Role { roleType = "business", name = "employee" } } } } })[0];
            Console.WriteLine("invite users: persona " + persona.personaId);
            Console.WriteLine("get personas: " + ius.GetPersonas(realmId, null).Count + ", employees " + ius.GetPersonas(realmId, new List<string> { "employee" }).Count);
            Console.WriteLine("current persona: " + ius.GetCurrentPersona(realmId).role[0].name);
            ius.RemovePersona(persona.personaId);
            Console.WriteLine("remove persona: personas now " + ius.GetPersonas(realmId, null).Count);
            Console.WriteLine("request to join: " + ius.RequestToJoin(realmId, "https://admin.example", "Please add me")[0].type);
            Console.WriteLine("channel confirmation: " + ius.SendChannelConfirmation(new IUS.ChannelConfirmation { channelType = "EMAIL", sendNotification = true }));

            Console.WriteLine("== 040 PaymentAccountService");
            var pasFactory = new PASFactory();
            var pas = pasFactory.GetNewPASGateway(pasFactory.GetNewPASConfiguration(host + "/pas", AppId, "APPROVE"));
            ((PASGateway)pas).AuthorizationHeader = auth;
            var account = pas.CreatePaymentAccount(new PAS.PaymentsAccount { realmId = realmId, BusinessInfo = new PAS.BusinessInfo { businessName = "Lovelace CPA" } });
            Console.WriteLine("create payment account: case " + account.caseStatus);
            Console.WriteLine("payment accounts: " + string.Join(", ", pas.GetPaymentAccounts().Select(a => a.RealmId + " " + a.Status)));
            Console.WriteLine("user companies: " + string.Join(", ", pas.GetUserCompanies().Select(c => c.names[0])));

            Console.WriteLine("== 040 SoftwareReleaseSvc");
            var srsFactory = new SoftwareReleaseSvcFactory();
            var srs = srsFactory.GetNewSoftwareReleaseSvcGateway(srsFactory.GetNewSoftwareReleaseSvcConfiguration(host + "/srs", AppId));
            ((SoftwareReleaseSvcGateway)srs).AuthorizationHeader = auth;
            try
            {
                var catalog = srs.getProductCatalog("TALREDEX", "40", "Release");
                Console.WriteLine("product catalog: " + string.Join(", ", catalog.Items.Select(i => i.fileName + " " + i.size + " bytes")));
            }
            catch (NotFoundException)
            {
                Console.WriteLine("product catalog: no release files under <data>/srs/TALREDEX/40/Release");
            }

            Console.WriteLine("== 040 ValidationService");
            var vdsFactory = new VDSFactory();
            var vds = vdsFactory.GetNewVDSGateway(vdsFactory.GetNewVDSConfiguration(host + "/vds", AppId));
            var address = new VDS.Address { streetAddress = "2700 Coast Ave " + user, city = "Mountain View", region = "CA", postalCode = "94043", country = "US" };
            Console.WriteLine("physical address: " + vds.ValidatePhysicalAddress(address, auth).Status);
            address.postalCode = "94040";
            var moved = vds.ValidatePhysicalAddress(address, auth);
            Console.WriteLine("same street, other postal code: " + moved.Status + ", match " + moved.Matches[0].postalCode);
            var bank = new VDS.Account { name = "Ada Lovelace", routingNumber = "021000021", accountNumber = "123456789" };
            Console.WriteLine("bank account: " + vds.ValidateBankAccount(bank, auth).Status + ", lookup " + vds.LookupBankAccount(new VDS.Account { routingNumber = "021000021" }, auth).Entity.name);
            Console.WriteLine("phone: " + vds.ValidatePhone("1-650-944-6000", auth).Entity.value);
            Console.WriteLine("EIN: " + vds.ValidateEIN(new VDS.EINLookUp { legalName = "Lovelace CPA", ein = "12-3456789" }, auth).Status);
            Console.WriteLine("SSN: " + vds.ValidateSSN(new VDS.SSNLookUp { firstName = "Ada", ssn = "123-45-6789" }, auth).Status);

            Console.WriteLine("== 040 WorkflowService");
            var wms = new WMSGateway(new WMSConfiguration { BaseUrl = host + "/wms", Timeout = TimeSpan.FromSeconds(30) });
            var workJob = wms.BuildJob(location, "CAN-1", "CID-" + user);
            string jobId = wms.CreateJob(workJob, auth, AppId);
            Console.WriteLine("create job: " + jobId);
            var stored = wms.GetJob(jobId, auth, AppId);
            Console.WriteLine("get job: " + stored.status + " for " + stored.ClientID);
            stored.status = "COMPLETED";
            Console.WriteLine("update job: " + wms.UpdateJob(stored, auth, AppId).status);
            Console.WriteLine("get jobs (completed, this client): " + wms.GetJobs(new NameValueCollection { { "status", "COMPLETED" } }, auth, AppId).Count(j => j.ClientID == "CID-" + user));

            Console.WriteLine("== 040 error results on 400 and 500");
            Console.WriteLine("SSN 000-12-3456 (400): " + vds.ValidateSSN(new VDS.SSNLookUp { ssn = "000-12-3456" }, auth).Status
                + ", at " + vds.ValidateSSN(new VDS.SSNLookUp { ssn = "000-12-3456" }, auth).ValidationErrors[0].location);
            Fault(host + "/vds", 500);
            Console.WriteLine("phone (500): " + vds.ValidatePhone("650-944-6000", auth).Status);
            fido.InviteUsers(host + "/fido/v1/invitations", new InvitationPostRequest { invitees = new List<Invitee>() }, auth, out error);
            Console.WriteLine("FIDO invitation without invitees (400): " + error.code + " " + error.message);
            Fault(host + "/fido", 500);
            fido.GetJobStatuses(host + "/fido/v1/jobs", auth, out error);
            Console.WriteLine("FIDO job statuses (500): " + error.code);
            try
            {
                var unfinished = wms.BuildJob(location, "CAN-1", "CID-" + user);
                unfinished.status = null;
                wms.CreateJob(unfinished, auth, AppId);
            }
            catch (RequestClientException e)
            {
                Console.WriteLine("WMS job without status (400): " + e.GetType().Name + " " + e.StatusCode);
            }
            Fault(host + "/wms", 500);
            try
            {
                wms.GetJob(jobId, auth, AppId);
            }
            catch (RequestServerException e)
            {
                Console.WriteLine("WMS get job (500): " + e.GetType().Name + " " + e.StatusCode);
            }
        }

        /// <summary>Switches on the stand-in's fault: its next answer has that status.</summary>
        private static void Fault(string service, int status)
        {
            new WebClient().UploadString(service + "/faults/" + status, "");
        }
    }
}
