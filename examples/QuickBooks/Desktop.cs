// The desktop program's part around 043 QuickBooksOnline: it connects the company the way the sign-in forms do
// (their browser controls don't run here, so the authorization page's redirect is followed by hand and the code
// traded as BrowserControl_DocumentCompleted does), stores the company's settings, and keeps the local records
// (contacts, staff, work codes, invoices with their lines, time cards, expenses and mileage, payments) that the
// controllers send. Also used by tests/QuickBooks.Tests.
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;
using System.Net;
using System.Threading;
using Intuit.Ipp.Data;
using Intuit.Ipp.OAuth2PlatformClient;
using LinqLayer;
using Newtonsoft.Json;
using QuickBooksOnline;
using QuickBooksOnline.DTO;
using QuickBooksOnline.Services.Implementations;

namespace QuickBooksExample
{
    public static class Desktop
    {
        /// <summary>Signs in (AuthForm's flow) and stores the tokens and the company id in the company row.</summary>
        public static void Connect()
        {
            var client = AuthForm.auth2Client;
            var request = (HttpWebRequest)WebRequest.Create(client.GetAuthorizationURL(new List<OidcScopes> { OidcScopes.Accounting }));
            request.AllowAutoRedirect = false;
            string redirect;
            using (var response = request.GetResponse())
                redirect = response.Headers[HttpResponseHeader.Location];
            if (redirect == null || redirect.ToLower().IndexOf("https://www.pelrinor.example") < 0)
                throw new Exception("The sign-in did not come back to the application: " + redirect);
            // The query is split here rather than by System.Web's HttpUtility, which under Mono swaps in the web
            // configuration and hides the application settings from a host that also serves the stand-ins.
            var query = new Uri(redirect).Query.TrimStart('?').Split('&').Select(p => p.Split(new[] { '=' }, 2))
                .ToDictionary(p => p[0], p => p.Length > 1 ? WebUtility.UrlDecode(p[1]) : "");
            if (query.ContainsKey("error"))
                throw new Exception("The access to QuickBooks Online was denied: " + query["error"]);
            var tokens = client.GetBearerTokenAsync(query["code"], new CancellationToken()).Result;
            if (tokens.Error != null)
                throw new Exception("There was an error in the authorization: " + tokens.ErrorDescription);
            using (var company = new MyCompany())
            {
                company.MyCompany2.QBOAccessToken = tokens.AccessToken;
                company.MyCompany2.QBORefreshToken = tokens.RefreshToken;
                company.MyCompany2.QBOCompanyId = query["realmId"];
                company.MyCompany2.QBOAccessTokenCreationDateTime = DateTime.Now;
                company.Save();
            }
        }

        /// <summary>An item as the QuickBooks Online user enters it in the company: a service, income to account 1.</summary>
        public static Item NewItem(string name)
        {
            return new AuthService().GetDataService().Add(new Item { Name = name, Type = ItemTypeEnum.Service, TypeSpecified = true, IncomeAccountRef = new ReferenceType { Value = "1" } });
        }

        /// <summary>
        /// The company's settings screen: default accounts and items picked from the lists of the company (the items for
        /// expenses, mileage, late fees and discounts made first, their names ending in the tag), stored as JSON.
        /// </summary>
        public static AccountSettingsDTO ConfigureCompany(string tag, List<AccountDTO> accounts, List<TaxCodeDTO> taxCodes)
        {
            Func<string, KeyValuePair<string, string>> item = n => { var i = NewItem(n + " " + tag); return new KeyValuePair<string, string>(i.Name, i.Id); };
            Func<string, KeyValuePair<string, string>> account = n => accounts.Where(a => a.Name == n).Select(a => new KeyValuePair<string, string>(a.Name, a.Id)).First();
            var settings = new AccountSettingsDTO
            {
                AccountReceivable = account("Accounts Receivable (A/R)"), DepositAccount = account("Undeposited Funds"),
                DefaultSummaryLineItem = new KeyValuePair<string, string>("Services", "1"),
                DefaultExpenseItem = item("Reimbursable expenses"), DefaultMileageItem = item("Mileage"),
                DefaultLateFeeItem = item("Late fees"), DefaultDiscountItem = item("Discounts"),
                DefaultNonTaxableItem = new KeyValuePair<string, string>("NON", taxCodes.First(t => t.Name == "NON").Id),
                DefaultServiceIncomeAccount = new QBOReferenceTypeDTO("Services", account("Services").Value)
            };
            using (var company = new MyCompany())
            {
                company.MyCompany2.QBOAccountSettings = JsonConvert.SerializeObject(settings);
                company.Save();
            }
            return settings;
        }

        /// <summary>Runs a statement with @p0, @p1, ... and returns the first value it selects.</summary>
        public static object Sql(string sql, params object[] values)
        {
            using (var connection = new SqlConnection(LinqLayer.Utility.GetSQLConnectionString()))
            using (var command = new SqlCommand(sql, connection))
            {
                for (int i = 0; i < values.Length; i++)
                    command.Parameters.AddWithValue("@p" + i, values[i] ?? DBNull.Value);
                connection.Open();
                return command.ExecuteScalar();
            }
        }

        public static int Insert(string sql, params object[] values)
        {
            return Convert.ToInt32(Sql(sql + "; SELECT SCOPE_IDENTITY()", values));
        }

        public static Contact NewContact(string first, string last, string company, string email)
        {
            using (var contacts = new ContactManager())
            {
                var contact = contacts.AddNew();
                contact.ContactTable.fldCompanyID = 0;
                contact.ContactTable.fldPrintAs = first + " " + last;
                contact.ContactTable.fldCompanyName = company;
                contact.ContactTable.fldEmailAddress = email;
                contact.FirstName = first;
                contact.LastName = last;
                contact.Current = true;
                contact.City = "Springfield";
                contacts.Save();
                return contact;
            }
        }

        /// <summary>Stores the id and sync token that a sync gave the contact.</summary>
        public static void SaveSync(Contact contact, QBSyncResult result)
        {
            using (var contacts = new ContactManager())
            {
                var stored = contacts.Get(contact.ContactID);
                stored.QBOCustomerId = contact.QBOCustomerId = result.QBSyncId;
                stored.QBOSyncToken = contact.QBOSyncToken = result.QBOSyncToken;
                contacts.Save();
            }
        }

        public static LinqLayer.Employee NewEmployee(string first, string last)
        {
            using (var staff = new EmployeeManager(LinqLayer.Models.Load_Type.Parameters))
            {
                var employee = staff.AddNew();
                employee.EmployeeTable.fldCompanyID = 0;
                employee.FirstName = first;
                employee.LastName = last;
                employee.FullName = first + " " + last;
                employee.Current = true;
                employee.EmployeeHireDate = new DateTime(2020, 1, 6);
                staff.Save();
                return employee;
            }
        }

        public static WorkCode NewWorkCode(string numeric, string description, bool taxable)
        {
            using (var codes = new WorkCodeManager(LinqLayer.Models.Load_Type.Parameters))
            {
                var code = codes.AddNew();
                code.Numeric = numeric;
                code.Description = description;
                code.IsTaxable = taxable;
                codes.Save();
                return code;
            }
        }

        /// <summary>
        /// A work code invoice: one line a work code with one time card on it (hours at a rate), plus the expenses
        /// and mileage of those time cards, a finance charge and a discount.
        /// </summary>
        public static LinqLayer.Invoice NewInvoice(Contact contact, int number, DateTime date, int employeeID, IEnumerable<System.Tuple<WorkCode, double, decimal>> lines,
            decimal expense, int expenseCodeID, double miles, double financeCharge, decimal discount)
        {
            using (var invoices = new InvoiceManager(-1))
            {
                var invoice = invoices.AddNew();
                invoice.InvoiceTable.fldContactID = contact.ContactID;
                invoice.InvoiceTable.fldInvoiceDate = date;
                invoice.IncludeExpense = true;
                invoice.FinanceChargeAmount = financeCharge;
                invoice.LateChargeDescription = "Late fee";
                invoice.Discount = discount;
                invoices.Save();
                int id = invoice.InvoiceID, timeCard = 0;
                Sql("UPDATE tblInvoice SET fldInvoiceNumber = @p0, fldInvoiceTypeNewID = @p1, fldInvoiceContactID = @p2 WHERE fldInvoiceID = @p3",
                    number, (int)InvoiceManager.InvoiceType.WorkCode, contact.ContactID, id);
                int sort = 0;
                foreach (var line in lines)
                {
                    int lineID = Insert("INSERT INTO InvoiceLineItems (InvoiceID, LineItemTypeID, Description, WorkCodeID, Quantity, Amount, SortOrder) VALUES (@p0, 1, @p1, @p2, @p3, @p4, @p5)",
                        id, line.Item1.Description, line.Item1.WorkCodeID, line.Item2, line.Item3, ++sort);
                    timeCard = Insert("INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardWorkCodeID, fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceID, fldTimeCardLineItemID) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7)",
                        contact.ContactID, employeeID, date, line.Item1.WorkCodeID, line.Item2, line.Item3 / (decimal)line.Item2, id, lineID);
                }
                if (expense > 0)
                    Insert("INSERT INTO tblTimeCardExpense (fldTCExpenseTimeCardID, fldTCExpenseCodeID, fldTCExpenseDesc, fldTCExpenseAmount, fldTCExpenseMarkupAmt, fldTCExpenseBillable) VALUES (@p0, @p1, 'Filing fee', @p2, 5, 1)",
                        timeCard, expenseCodeID, expense);
                if (miles > 0)
                    Insert("INSERT INTO tblTimeCardMileage (fldTCMileageTimeCardID, fldTCMileageTotal, fldTCMileageCostPerMile, fldTCMileageBillable) VALUES (@p0, @p1, 0.5, 1)", timeCard, miles);
                return new InvoiceManager(contact.ContactID, id).First();
            }
        }

        /// <summary>Stores the id and sync token that a sync gave the invoice (or credit memo).</summary>
        public static void SaveSync(LinqLayer.Invoice invoice, QBSyncResult result)
        {
            using (var invoices = new InvoiceManager(invoice.ContactID, invoice.InvoiceID))
            {
                invoices.First().QBOId = invoice.QBOId = result.QBSyncId;
                invoices.First().QBOSyncToken = invoice.QBOSyncToken = result.QBOSyncToken;
                invoices.Save();
            }
        }

        /// <summary>A payment of the contact applied to the invoices (amount each), and its applications.</summary>
        public static System.Tuple<LinqLayer.Payment, List<PaymentInvoice>> NewPayment(Contact contact, int paymentTypeID, DateTime date, string checkNumber,
            params System.Tuple<LinqLayer.Invoice, decimal>[] applications)
        {
            using (var payments = new PaymentManager(LinqLayer.Models.Load_Type.Parameters))
            using (var applied = new PaymentInvoiceManager(LinqLayer.Models.Load_Type.Parameters))
            {
                var payment = payments.AddNew();
                payment.PaymentTable.fldPaymentContactID = contact.ContactID;
                payment.PaymentTypeID = paymentTypeID;
                payment.PaymentDate = date;
                payment.CheckCreditCardNumber = checkNumber;
                payment.Amount = applications.Sum(a => a.Item2);
                payments.Save();
                foreach (var application in applications)
                {
                    var link = applied.AddNew();
                    link.PaymentInvoiceTable.fldPIPaymentID = payment.PaymentID;
                    link.PaymentInvoiceTable.fldPIInvoiceID = application.Item1.InvoiceID;
                    link.PaymentInvoiceTable.fldPIAmount = application.Item2;
                }
                applied.Save();
                return System.Tuple.Create(payment, applied.ToList());
            }
        }

        /// <summary>A payment imported from QuickBooks Online: kept with its QuickBooks Online id.</summary>
        public static void ImportPayment(Contact contact, PaymentDTO payment)
        {
            using (var payments = new PaymentManager(LinqLayer.Models.Load_Type.Parameters))
            {
                var imported = payments.AddNew();
                imported.PaymentTable.fldPaymentContactID = contact.ContactID;
                imported.PaymentDate = payment.TxnDate;
                imported.Amount = (decimal)payment.TotalAmt;
                imported.PaymentTable.QBOId = payment.Id;
                payments.Save();
            }
        }
    }
}
