// Example for 043 QuickBooksOnline, doing the desktop program's part: it connects the main company to QuickBooks Online
// and syncs customers, employees, items, invoices, credit memos and payments, printing what comes back.
// Needs the database set-up, the registry's SQL settings, the web services host on 127.0.0.1:8095 with the
// QuickBooks Online client id and secret in its key vault, and App.config's settings (see the README).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Intuit.Ipp.Data;
using LinqLayer;
using QuickBooksOnline;
using QuickBooksOnline.Controllers;
using QuickBooksOnline.DTO;
using QuickBooksOnline.Services.Implementations;

namespace QuickBooksExample
{
    public static class Program
    {
        public static int Main()
        {
            string run = DateTime.Now.ToString("HHmmss");
            Initialize.InitializeAll();

            // J1: connect, then the token is refreshed once it is more than 60 minutes old.
            Desktop.Connect();
            var company = new MyCompany();
            Console.WriteLine("J1 connected to company " + company.MyCompany2.QBOCompanyId + ", access token " + company.MyCompany2.QBOAccessToken);
            company.MyCompany2.QBOAccessTokenCreationDateTime = DateTime.Now.AddMinutes(-61);
            company.Save();
            string name = new CompanyController().GetCompanyAsync().Result.CompanyName;
            Console.WriteLine("J1 token older than 60 minutes refreshed: " + new MyCompany().MyCompany2.QBOAccessToken);

            // J5: accounts, company name, tax codes; the settings screen then picks the default accounts and items.
            var accounts = new AccountController().GetAccountsAsync().Result;
            accounts.ForEach(a => Console.WriteLine("J5 account " + a.Id + " " + a.Name + " (" + a.AccountType + ")"));
            Console.WriteLine("J5 company name: " + name);
            var taxCodes = new TaxCodeController().GetAllItems().Result;
            taxCodes.ForEach(t => Console.WriteLine("J5 tax code " + t.Id + " " + t.Name + " taxable=" + t.Taxable));
            var settings = Desktop.ConfigureCompany(run, accounts, taxCodes);
            var qbo = new AuthService().GetDataService();   // what the QuickBooks Online user enters in the company

            // J2: customers.
            var contacts = new ContactController();
            var ada = Desktop.NewContact("Ada", "Lovelace " + run, "Analytical Engines", "ada@example.com");
            var row = ada.ContactTable;
            (row.fldExtraPhone1, row.fldFaxPhone, row.fldWebAddress, row.fldCountry) = ("555-0101", "555-0103", "www.engines.example", "UK");
            row.fldTaxRegionID = Desktop.Insert("INSERT INTO valTblTaxRegions (fldTaxRegionDesc) VALUES (@p0)", "Region " + run);
            row.fldState = Desktop.Insert("INSERT INTO valTblStates ([State/Province], fldStateName) VALUES ('NF', @p0)", "Norfolk " + run);
            var created = contacts.CreateContactAsync(ada).Result;
            Desktop.SaveSync(ada, created);
            Console.WriteLine("J2 customer created: " + Show(created));
            ada.ContactTable.fldMobilePhone = "555-0100";
            var updated = contacts.UpdateContact(ada).Result;
            Desktop.SaveSync(ada, updated);
            Console.WriteLine("J2 customer updated (sparse): " + Show(updated));
            var full = contacts.GetContactDTOAsync(ada.QBOCustomerId).Result;
            Console.WriteLine("J2 by id: " + full.DisplayName + ", mobile " + full.Mobile + ", e-mail " + full.PrimaryEmailAddr + ", balance " + full.Balance);
            var byName = contacts.GetContact(ada).Result;
            Console.WriteLine("J2 by name: " + byName.FirstName + " " + byName.LastName + " is customer " + byName.QBOCustomerId);
            Console.WriteLine("J2 by name: phone 2 " + byName.ExtraPhone1 + ", mobile " + byName.MobilePhone + ", fax " + byName.FaxPhone + ", web " + byName.WebAddress
                + ", tax region " + byName.TaxRegionDescription + ", state " + byName.StateName + ", country " + byName.Country);
            contacts.GetAllContactsForSync().Result.ForEach(c => Console.WriteLine("J2 for sync: " + c.Id + " " + c.DisplayName + " (" + c.FirstName + " " + c.LastName + ")"));

            // J3: employees.
            var staff = new EmployeeController();
            var grace = Desktop.NewEmployee("Grace", "Hopper " + run);
            var hired = staff.CreateEmployeeAsync(grace).Result;
            grace.QBOId = hired.QBSyncId;
            grace.QBOSyncToken = hired.QBOSyncToken;
            Console.WriteLine("J3 employee created: " + Show(hired));
            grace.WorkPhone = "555-0199";
            Console.WriteLine("J3 employee updated: " + Show(staff.UpdateEmployeeAsync(grace).Result));
            Console.WriteLine("J3 by name: " + staff.GetEmployeeAsync(grace).Result.DisplayName + ", by id: " + staff.GetEmployeeAsync(hired.QBSyncId).Result.PrimaryPhone);
            staff.GetEmployeesAsync().Result.ForEach(e => Console.WriteLine("J3 employee " + e.Id + " " + e.DisplayName));

            // J4: items; a work code is matched to the item of its name.
            var work = Desktop.NewWorkCode("100", "Tax preparation " + run, false);
            Desktop.NewItem(work.CombinedDescription);
            var items = new ItemController();
            items.GetAllItemsAsync().Result.ForEach(i => Console.WriteLine("J4 item " + i.Id + " " + i.Name + " (" + i.Type + ")"));
            var matched = items.GetItemAsync(work).Result;
            Desktop.Sql("UPDATE valTblWorkCodes SET QBOId = @p0 WHERE fldWorkCodeID = @p1", matched.Id, work.WorkCodeID);
            Console.WriteLine("J4 work code " + work.CombinedDescription + " is item " + matched.Id + "; by id: " + items.GetItemAsync(matched.Id).Result.Name);

            // J6: invoices with work code, expense, mileage, late fee and discount lines; the same invoice again is refused.
            int expenseCode = Desktop.Insert("INSERT INTO valTblTimeCardExpenseCode (fldTCExpenseCodeDesc, fldIsTaxable, QBOId) VALUES ('Filing fees', 0, @p0)", settings.DefaultExpenseItem.Value);
            var invoice = Desktop.NewInvoice(ada, 1001, DateTime.Today, grace.EmployeeID,
                new[] { System.Tuple.Create(work, 2.5, 250m) }, 40m, expenseCode, 30, 12.5, 10m);
            var invoiced = new InvoiceController().CreateInvoice(invoice);
            Desktop.SaveSync(invoice, invoiced);
            Console.WriteLine("J6 invoice " + invoice.InvoiceNumber + " created: " + Show(invoiced));
            var sent = qbo.FindById(new Intuit.Ipp.Data.Invoice { Id = invoiced.QBSyncId });
            Console.WriteLine("J6 lines: " + string.Join("; ", sent.Line.Select(l => l.DetailType + " " + l.Description + " " + l.Amount.ToString("0.00"))) + "; total " + sent.TotalAmt.ToString("0.00"));
            Console.WriteLine("J6 again: " + new InvoiceController().CreateInvoice(invoice).Exception.Message);

            // J7: credit memos.
            var memo = Desktop.NewInvoice(ada, 9001, DateTime.Today, grace.EmployeeID, new[] { System.Tuple.Create(work, 1.0, 50m) }, 0m, 0, 0, 5, 0m);
            var credited = new CreditMemoController().CreateCreditMemo(memo, new List<PaymentInvoice>());
            Console.WriteLine("J7 credit memo created: " + Show(credited));
            Console.WriteLine("J7 again: " + new CreditMemoController().CreateCreditMemo(memo, new List<PaymentInvoice>()).Exception.Message);
            Console.WriteLine("J2 customer balance now " + contacts.GetContactDTOAsync(ada.QBOCustomerId).Result.Balance);

            // J8: a payment with its invoice; two more are entered in QuickBooks Online, yesterday and a month ago. The
            // payments of yesterday and today are listed, the one of yesterday once imported.
            foreach (int daysAgo in new[] { 1, 30 })
                qbo.Add(new Intuit.Ipp.Data.Payment { CustomerRef = new ReferenceType { Value = ada.QBOCustomerId }, TotalAmt = 20m + daysAgo, TotalAmtSpecified = true, TxnDate = DateTime.Today.AddDays(-daysAgo), TxnDateSpecified = true });
            int check = Desktop.Insert("INSERT INTO valTblPaymentTypes (fldPaymentTypeDesc, fldPaymentCreditCard, QBOId) VALUES ('Check', 0, '2')");
            var payment = Desktop.NewPayment(ada, check, DateTime.Today, "1042", System.Tuple.Create(invoice, 100m));
            var paid = new PaymentController().CreatePayment(payment.Item1, payment.Item2);
            Console.WriteLine("J8 payment created: " + Show(paid));
            var payments = new PaymentController().GetAllPaymentsAsync(DateTime.Today.AddDays(-1), DateTime.Today).Result;
            Desktop.ImportPayment(ada, payments.First(p => p.TxnDate < DateTime.Today));
            new PaymentController().GetAllPaymentsAsync(DateTime.Today.AddDays(-1), DateTime.Today).Result
                .ForEach(p => Console.WriteLine("J8 payment " + p.Id + " " + p.TxnDate.ToShortDateString() + " " + p.PaymentAmountString + " from " + p.CustomerName + (p.PreviouslySyncd ? " (already imported)" : "")));

            // J9: errors come back with friendly texts and go to the log.
            var colon = Desktop.NewContact("Bad", "Name " + run, "Colon: Inc", null);
            colon.ContactTable.fldPrintAs = "Colon: Inc " + run;
            Console.WriteLine("J9 " + contacts.CreateContactAsync(colon).Result.Exception.Message.Trim());
            grace.FirstName = "Renamed";
            grace.FullName = "Renamed " + run;
            try { staff.UpdateEmployeeAsync(grace).Wait(); }
            catch (AggregateException ex) { Console.WriteLine("J9 " + ex.InnerException.Message.Trim()); }
            string log = Path.Combine(QuickBooksOnline.Helpers.Utility.GetPathToLogFileFolder(), QuickBooksOnline.Helpers.Constants.LOG_FILE);
            Console.WriteLine("J9 log " + log + ": " + File.ReadAllLines(log).Length + " lines");
            return 0;
        }

        private static string Show(QBSyncResult result)
        {
            return result.Exception != null ? "failed: " + result.Exception.Message.Trim() : "id " + result.QBSyncId + ", sync token " + result.QBOSyncToken;
        }
    }
}
