// Example: the desktop program's part for 037 Portal2, the client of the Portal 2 web API. The desktop program keeps
// its company, contacts, documents, invoices, payments and questionnaires in PelriNorPro (LinqLayer) and calls
// Portal2.Manager.Instance; this console makes one of each record as the program would, then runs each job once
// and prints what comes back. The endpoint, the admin account and the logging flag are registry values (README).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using LinqLayer;
using Portal2;
using PortalServiceModel.Validators;
using PortalServiceModel.ViewModels;
using APXPaymentInfo = LinqLayer.APXPaymentInfo;

namespace Portal2.Example
{
    public static class Program
    {
        public static void Main()
        {
            // The company's Portal 2 settings, as the program's settings screen stores them.
            MyCompany company = MyCompany.get_Cache(0);
            company.MyCompany2.Portal2Enabled = true;
            company.MyCompany2.Portal2SubDomain = company.MyCompany2.Portal2SubDomain ?? "samplecompany";
            company.Save();
            IManager portal = Manager.Instance;

            Console.WriteLine("J1 firm");
            Console.WriteLine("  portal 2 enabled: " + portal.IsPortal2Enabled());
            string error = null;
            Console.WriteLine($"  sub-domain 'bad name!' valid: {portal.ValidateSubDomain("bad name!", ref error)} ({error})");
            if (string.IsNullOrEmpty(company.MyCompany2.Portal2APIKey))
            {
                Console.WriteLine($"  sub-domain '{company.MyCompany2.Portal2SubDomain}' valid: {portal.ValidateSubDomain(company.MyCompany2.Portal2SubDomain, ref error)}");
                portal.CreateFirm(company);
                Console.WriteLine("  firm created, API key saved: " + !string.IsNullOrEmpty(company.MyCompany2.Portal2APIKey));
                // The credentials were read when the kernel was built; the program's next start reads the new key.
                long account = Manager.APICredsFactory().AccountNumber;
                Manager.APICredsFactory = () => new APICreds { AccountNumber = account, APIKey = company.MyCompany2.Portal2APIKey, EmployeeName = "IXTEVEX", EmployeeCompanyID = 0 };
            }
            Console.WriteLine("  authenticated: " + portal.IsPortal2Authenticated().Result);
            Console.WriteLine($"  sub-domain: {portal.GetFirmSubDomain()}, logo: '{portal.GetLogoExt()}', settings: {portal.GetFirmSettingsURL()}");

            Console.WriteLine("J3 tax entity from a contact");
            Contact contact;
            using (var contacts = new ContactManager())
            {
                contact = contacts.AddNew();
                contact.ContactTable.fldCompanyName = "Roe, Jane";
                contact.ContactTable.fldPrintAs = "Jane Roe";
                contact.ContactTable.fldEmailAddress = "jane@roe.example";
                contact.ContactTable.fldWorkPhone = "(555) 123-4567";
                contact.ContactTable.fldAPXPayerID = "payer-roe";
                contact.ContactTable.fldCurrent = true;
                contacts.Save();
            }
            Console.WriteLine($"  create: {portal.CreateTaxEntity(contact)}, tax entity {contact.TaxEntityID}; update: {portal.UpdateTaxEntity(contact)}");

            Console.WriteLine("J2 APX card payments");
            Console.WriteLine($"  upload APX info: {portal.UploadAPXInfo("profile-1", "merchant-1", true)}, enabled: {portal.IsAPXEnabled()}, surcharge: {portal.UpdateAPXSurchargeClient(true)}, merchant: {portal.UpdateAPXFields("merchant-2")}");
            // The payer's card as APX reported it, kept in tblAPXPayment.
            APXPaymentInfo card;
            using (var cards = new APXPaymentInfoManager())
            {
                card = cards.AddNew();
                card.PaymentMethodID = Guid.NewGuid().ToString();
                card.PaymentType = "Visa";
                card.FourDigitNum = "4242";
                card.ExpirationDate = "12/27";
                card.AccountName = "Jane Roe";
                card.PayerID = contact.APXPayerID;
                cards.Save();
            }
            int method = portal.CreateAPXPaymentMethod(contact.TaxEntityID, card);
            APXPaymentMethodDTO held = portal.GetAllAPXPaymentMethods().Single(x => x.ID == method);
            Console.WriteLine($"  card method {method} on the portal: {held.PaymentType} {held.FourDigitNum}, expires {held.ExpirationDate}, {held.AccountName}, payer {held.PayerID}");
            Console.WriteLine($"  methods: {portal.GetAllAPXPaymentMethods().Count}; delete: {portal.DeleteAPXPaymentMethod(method)}; APX info deleted: {portal.DeleteAPXInfo()}");

            Console.WriteLine("J5 portal users, J4 tax-entity users");
            Console.WriteLine($"  create user: {portal.CreateUser("jane@roe.example", "Jane", "Roe")}; firm users: {portal.GetAllUsersByFirm().Count}");
            Console.WriteLine($"  link: {portal.LinkUserToTaxEntity(contact.TaxEntityID, "jane@roe.example")}; links of the user: {portal.GetTaxEntityUsersForUser("jane@roe.example").Count}; users of the entity: {portal.GetAllUsers(contact.TaxEntityID).Count}");
            Console.WriteLine($"  unlink: {portal.RemoveUserFromTaxEntity(contact.TaxEntityID, "jane@roe.example")}");

            Console.WriteLine("J6 document categories");
            var category = new DocCategory { Description = "Tax returns" };
            category.PortalID = portal.CreateDocumentCategory(category);
            category.Description = "Returns";
            portal.UpdateDocumentCategory(category);
            Console.WriteLine($"  category {category.PortalID} created and renamed");

            Console.WriteLine("J7 documents");
            var file = new FileInfo(Path.Combine(Path.GetTempPath(), "engagement-letter.txt"));
            File.WriteAllText(file.FullName, "Engagement letter for Jane Roe");
            DocumentDTO document = portal.CreateDocument(file, contact.TaxEntityID, category.PortalID, file.Name, "text/plain", true, 2024, null);
            Console.WriteLine($"  uploaded {document.ID}; all: {portal.GetAllDocuments().Count}, new: {portal.GetNewDocuments().Count}, of the entity: {portal.GetAllDocuments(contact.TaxEntityID).Count}");
            using (var reader = new StreamReader(portal.DownloadDocument(document.DownloadURL)))
                Console.WriteLine($"  downloaded: '{reader.ReadToEnd()}'; new now: {portal.GetNewDocuments().Count}");
            Console.WriteLine($"  details: {portal.UpdateDocumentDetails(contact.TaxEntityID, document.ID, "letter.txt", true, 2024, category.PortalID, null)}, file: {portal.UpdateDocument(file, document.ID, contact.TaxEntityID, category.PortalID, "letter.txt", "text/plain", 2024, null)}, delete: {portal.DeleteDocument(contact.TaxEntityID, document.ID)}");
            Console.WriteLine($"  category deleted: {portal.DeleteDocumentCategory(category.PortalID)}");

            Console.WriteLine("J8 invoices");
            string pdf = Path.Combine(Path.GetTempPath(), "invoice.pdf");
            File.WriteAllText(pdf, "%PDF-1.4 invoice for Jane Roe");
            Invoice invoice;
            using (var invoices = new InvoiceManager(-1))
            {
                invoice = invoices.AddNew();
                invoice.InvoiceTable.fldContactID = contact.ContactID;
                invoice.InvoiceTable.fldInvoiceDate = DateTime.Today;
                invoice.InvoiceTable.fldInvoiceAmount = 250m;
                invoices.Save();
            }
            using (var stream = File.OpenRead(pdf))
                Console.WriteLine($"  create: {portal.CreateInvoice(invoice, stream)}, portal ID saved: {new InvoiceManager(contact.ContactID, invoice.InvoiceID).First().Portal2ID}");
            using (var stream = File.OpenRead(pdf))
                Console.WriteLine($"  update with PDF: {portal.UpdateInvoiceAndPDF(invoice, stream)}; update: {portal.UpdateInvoice(invoice, () => File.OpenRead(pdf))}");
            int deleted = invoice.Portal2ID;
            Console.WriteLine($"  delete: {portal.DeleteInvoice(contact.TaxEntityID, deleted)}; update recreates it: {portal.UpdateInvoice(invoice, () => File.OpenRead(pdf))} ({deleted} -> {invoice.Portal2ID})");

            Console.WriteLine("J9 payments");
            Payment payment;
            using (var payments = new PaymentManager(LinqLayer.Models.Load_Type.Parameters))
            {
                payment = payments.AddNew();
                payment.PaymentTable.fldPaymentContactID = contact.ContactID;
                payment.PaymentTable.fldPaymentAmount = 100m;
                payment.PaymentTable.fldPaymentDate = DateTime.Today;
                payments.Save();
            }
            using (var applications = new PaymentInvoiceManager(LinqLayer.Models.Load_Type.Parameters))
            {
                var application = applications.AddNew();
                application.PaymentInvoiceTable.fldPIPaymentID = payment.PaymentID;
                application.PaymentInvoiceTable.fldPIInvoiceID = invoice.InvoiceID;
                application.PaymentInvoiceTable.fldPIAmount = 100m;
                application.PaymentInvoiceTable.fldPIDate = DateTime.Today;
                applications.Save();
            }
            Console.WriteLine($"  upload: {portal.UploadPayment(payment, x => File.OpenRead(pdf), x => { }, x => { })}");
            List<PortalPaymentUtility.PortalPayment> pulled = portal.GetNewPaymentApplications();
            Console.WriteLine($"  new payments on the portal: {pulled.Count} (payments made there by clients; the uploaded one is known)");
            Console.WriteLine($"  by invoice: {portal.GetNewPaymentApplicationsByInvoice(new List<int> { invoice.Portal2ID }).Count}");

            Console.WriteLine("J10 questionnaires");
            int questionnaireID = Questionnaires.Save();
            Console.WriteLine("  preview: " + portal.CreateQuestionnairePreview(questionnaireID));
            foreach (var request in portal.CreateRemoteQuestionnaire(questionnaireID, new List<CreateRemoteQuestionnaireRecipientDTO> { new CreateRemoteQuestionnaireRecipientDTO { RecipientName = "Jane Roe", LocalContactID = contact.ContactID } }))
                Console.WriteLine($"  sent to {request.RecipientName}: {request.RecipientUrl}");

            Console.WriteLine($"J3 tax entity deleted: {portal.DeleteTaxEntity(contact.TaxEntityID)}");
            // 025's validators, as the portal checks what it is sent.
            var weak = new UpdateCredsValidator().Validate(new UpdateCreds { OldPassword = "x", NewPassword = "secret", Email = "jane@", SubDomain = "" });
            Console.WriteLine("025 validators: " + string.Join(" | ", weak.Errors.Select(x => x.ErrorMessage)));
            string log = Path.Combine(Path.GetTempPath(), "PelriNor\\Portal2_API_Logs", "Portal2_API.txt");
            Console.WriteLine($"J11 log {log}: {(File.Exists(log) ? File.ReadLines(log).Count(x => x.Contains("[INFO]")) : 0)} request lines (written when IXTEVEXDebuggingEnabled is true)");
        }
    }
}
