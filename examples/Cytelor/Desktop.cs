// The desktop program's part (it is not in the repository): 052's PortalManager jobs on the company
// the registry names first, against the portal its PortalEndpoint names. Each job prints what came
// back or the error it met.
using System;
using System.IO;
using System.Linq;
using System.Text;
using cytelor;
using LinqLayer;

namespace Cytelor.Example
{
    internal static class Desktop
    {
        public static void Run(string email, string password, string[] job)
        {
            var folder = ServiceRegistryHelper.RegistryHelper.CompanyRegistryFolders().OrderBy(x => x).First();
            PortalConfig.PortalEndpointFunc = () => ServiceRegistryHelper.RegistryHelper.CheckPortalEndpoingFromRegistry(folder);
            var portal = PortalManager.Instance;
            // The managers stay open while their records are used (contacts read their portal IDs lazily).
            // The staff member who signs in and the sample's client (other samples' records come first in the catalog).
            var employees = new EmployeeManager(x => x.tblEmployees.Where(e => e.fldCurrentEmployee && e.fldPortalEmailAddress == email));
            var employee = employees.First();
            RegistrySettings.EmployeeID = employee.EmployeeID;
            var contacts = new ContactManager(x => x.tblContacts.Where(c => c.fldCurrent && c.fldEmailAddress == "carl@client.example"));
            var contact = contacts.First();
            if (job.Length > 0)
            {
                Job("employees: sign in", () => { portal.SignIn(employee, email, password); return portal.IsAuthenticated(); });
                Run(portal, contact, job);
                return;
            }

            // On the company's otpnet network as the desktop program (the worker relays its signals to the portal's hub).
            Job("otpnet: join", () => otpnet.Network.Join(otpnet.Domain.From(Utility.GetSQLConnectionString()), "practice", employee.EmployeeID).Wait(TimeSpan.FromSeconds(30)));
            // Posted early: the post goes out in the background while the other jobs run, before the example leaves.
            Job("schedule requests: notify change", () => { portal.NotifyScheduleChange(1, false); return otpnet.Network.Connected ? "posted to the worker" : "not sent: not on the otpnet network"; });
            Job("employees: sign in", () => { portal.SignIn(employee, email, password); return portal.IsAuthenticated(); });
            Job("employees: update or add", () => { portal.UpdateOrAddEmployee(employee); return "ok"; });
            Job("contacts: update or add", () => { portal.UpdateOrAddContact(contact); return "portal user " + portal.ContactExists(contact); });
            Job("contacts: e-mail taken", () => portal.CheckEmailExists("carl@client.example"));
            Job("projects: folder", () => portal.UpdateOrAddFolder(new PortalFolder { name = "2026", user_id = contact.ContactID }));
            Job("files: upload", () =>
            {
                var file = Path.Combine(Path.GetTempPath(), "cytelor-example.txt");
                File.WriteAllText(file, "A document for the client.");
                return portal.UploadAsync(new FileInfo(file), contact.ContactID, 0, null, 0, true).Result;
            });
            Job("files: list", () => string.Join(",", portal.GetFiles(contact).Select(x => x.FileName)));
            Job("messages: post", () => portal.PostMessage(portal.GetFiles(contact).First(), "Please sign this."));
            Job("invoices: upload", () =>
            {
                using (var invoices = new InvoiceManager(contact.ContactID))
                {
                    var invoice = invoices.FirstOrDefault();
                    if (invoice == null) return "no invoice";
                    // The desktop keeps the invoice's portal ID: the portal's payments are booked against it.
                    invoice.PortalID = portal.UploadInvoice(invoice, () => new MemoryStream(Encoding.UTF8.GetBytes("%PDF-1.4")));
                    invoice.Save();
                    return invoice.PortalID + " (saved as the invoice's portal ID)";
                }
            });
            Job("payments: new on the portal", () => portal.GetAllNewPayments().Count);
            Job("questionnaires: preview", () => portal.PreviewQuestionnaire(1));
            Job("APX: merchant", () => { portal.UploadAPXAccountInfo("profile-1", "merchant-1"); return "ok"; });
            Job("APX: toggle", () => { portal.ToggleAPXPortal(true); return "ok"; });
            otpnet.Network.Leave();
        }

        /// <summary>One job of the desktop on the client: the words after the sign-in.</summary>
        private static void Run(IPortalManager portal, Contact contact, string[] job)
        {
            using (var projects = new ProjectManager(contact.ContactID, true))
                switch (job[0])
                {
                    case "project":
                        // The client's first project: added to the portal (its portal ID saved), then its due date changed.
                        var project = projects.OrderBy(x => x.ProjectID).First();
                        Job("projects: update or add", () => { portal.UpdateOrAddProject(project); projects.Save(); return "portal project " + project.PortalID + " (saved as the project's portal ID)"; });
                        Job("projects: update", () => { project.DueDateManage = new DateTime(2027, 4, 15); portal.UpdateOrAddProject(project); projects.Save(); return "due 2027-04-15"; });
                        break;
                    case "upload":
                        // Into the client's first project not yet on the portal: the upload adds it there.
                        var newProject = projects.OrderBy(x => x.ProjectID).First(x => x.PortalID == 0);
                        Job("files: upload into project " + newProject.ProjectID, () => "portal file " + portal.UploadAsync(new FileInfo(job[1]), contact.ContactID, newProject.ProjectID, null, 0, true).Result);
                        Job("projects: portal ID", () => new ProjectManager(newProject.ProjectID, (byte)1).First().PortalID);
                        break;
                    case "questionnaire":
                        // Sent to each name given, as recipients of the client (reference_id: the contact).
                        Job("questionnaires: send remote", () => string.Join("; ", portal.SendRemoteQuestionnaire(int.Parse(job[1]), job.Skip(2)
                            .Select(x => new PortalService.ServiceModel.RemoteQuestionnaireRecipientInformation { recipient_name = x, reference_id = contact.ContactID }).ToList())
                            .Select(x => x.recipient_name + ": " + x.recipient_url)));
                        break;
                    case "esignature":
                        Job("e-signatures: download", () =>
                        {
                            using (var stream = portal.DownloadESignatureFile(int.Parse(job[1])))
                            using (var file = File.Create(job[2]))
                                stream.CopyTo(file);
                            return new FileInfo(job[2]).Length + " bytes to " + job[2];
                        });
                        break;
                }
        }

        private static void Job(string name, Func<object> job)
        {
            try
            {
                Console.WriteLine(name + ": " + job());
            }
            catch (Exception ex)
            {
                Console.WriteLine(name + ": failed: " + ex.GetBaseException().Message + (Environment.GetEnvironmentVariable("CYTELOR_TRACE") != null ? ex.ToString() : ""));
            }
        }
    }
}
