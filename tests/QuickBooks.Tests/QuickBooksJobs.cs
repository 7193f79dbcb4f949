using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using LinqLayer;
using QuickBooksExample;
using QuickBooksOnline.Controllers;
using QuickBooksOnline.Services.Implementations;
using Xunit;
using Qbo = Intuit.Ipp.Data;

/// <summary>043's jobs, each through its controllers as the desktop program calls them.</summary>
[Collection("QuickBooks")]
public class QuickBooksJobs
{
    private readonly QuickBooksCompany company;

    public QuickBooksJobs(QuickBooksCompany company)
    {
        this.company = company;
    }

    private static string Unique(string name) => name + " " + Guid.NewGuid().ToString("N").Substring(0, 6);

    private static Contact SyncedContact(string company)
    {
        var contact = Desktop.NewContact("Ada", Unique("Lovelace"), company, "ada@example.com");
        Desktop.SaveSync(contact, new ContactController().CreateContactAsync(contact).Result);
        return contact;
    }

    private static WorkCode SyncedWorkCode()
    {
        var code = Desktop.NewWorkCode("200", Unique("Bookkeeping"), true);
        code.QBOId = Desktop.NewItem(code.CombinedDescription).Id;
        Desktop.Sql("UPDATE valTblWorkCodes SET QBOId = @p0 WHERE fldWorkCodeID = @p1", code.QBOId, code.WorkCodeID);
        return code;
    }

    private static Qbo.Invoice StoredInvoice(string id) => new AuthService().GetDataService().FindById(new Qbo.Invoice { Id = id });

    [Fact]
    public void J1_ConnectStoresTheTokensAndRefreshesThemAfter60Minutes()
    {
        Desktop.Connect();
        var connected = new MyCompany().MyCompany2;
        Assert.False(string.IsNullOrEmpty(connected.QBOCompanyId));

        Func<int, MyCompany.MyCompanyInfo2> callAfter = minutes =>
        {
            using (var row = new MyCompany())
            {
                row.MyCompany2.QBOAccessTokenCreationDateTime = DateTime.Now.AddMinutes(-minutes);
                row.Save();
            }
            Assert.Equal("Sandbox Company", new CompanyController().GetCompanyAsync().Result.CompanyName);
            return new MyCompany().MyCompany2;
        };
        var young = callAfter(59);
        Assert.Equal(connected.QBOAccessToken, young.QBOAccessToken);
        var refreshed = callAfter(61);
        Assert.NotEqual(connected.QBOAccessToken, refreshed.QBOAccessToken);
        Assert.NotEqual(connected.QBORefreshToken, refreshed.QBORefreshToken);
        Assert.True(DateTime.Now - refreshed.QBOAccessTokenCreationDateTime < TimeSpan.FromMinutes(1));
    }

    [Fact]
    public void J2_CustomersAreCreatedUpdatedSparselyAndFound()
    {
        var contacts = new ContactController();
        var contact = Desktop.NewContact("Ada", Unique("Lovelace"), "Analytical Engines", "ada@example.com");
        var created = contacts.CreateContactAsync(contact).Result;
        Desktop.SaveSync(contact, created);
        Assert.Equal("0", created.QBOSyncToken);

        contact.ContactTable.fldMobilePhone = "555-0100";
        contact.QBOSyncToken = null;   // the update takes the service's current token
        var updated = contacts.UpdateContact(contact).Result;
        Assert.Equal(created.QBSyncId, updated.QBSyncId);
        Assert.Equal("1", updated.QBOSyncToken);

        var full = contacts.GetContactDTOAsync(created.QBSyncId).Result;
        Assert.Equal("555-0100", full.Mobile);
        Assert.Equal("ada@example.com", full.PrimaryEmailAddr);
        Assert.Equal("Springfield", full.BillAddr.City);
        var byName = contacts.GetContact(contact).Result;
        Assert.Equal(created.QBSyncId, byName.QBOCustomerId);
        Assert.Equal(contact.LastName, byName.LastName);
        var listed = contacts.GetAllContactsForSync().Result.Single(x => x.Id == created.QBSyncId);
        Assert.Equal(contact.LastName, listed.LastName);
    }

    [Fact]
    public void J2_ACustomerLookedUpAsAContactKeepsItsPhonesSiteTaxRegionStateAndCountry()
    {
        var contact = Desktop.NewContact("Ada", Unique("Lovelace"), "Analytical Engines", "ada@example.com");
        var row = contact.ContactTable;
        (row.fldExtraPhone1, row.fldMobilePhone, row.fldFaxPhone, row.fldWebAddress, row.fldCountry) = ("555-0101", "555-0102", "555-0103", "www.engines.test", "UK");
        string region = Unique("Region"), state = Unique("Norfolk");
        row.fldTaxRegionID = Desktop.Insert("INSERT INTO valTblTaxRegions (fldTaxRegionDesc) VALUES (@p0)", region);
        row.fldState = Desktop.Insert("INSERT INTO valTblStates ([State/Province], fldStateName) VALUES ('NF', @p0)", state);
        Desktop.SaveSync(contact, new ContactController().CreateContactAsync(contact).Result);

        var found = new ContactController().GetContact(contact).Result;
        Assert.Equal(("555-0101", "555-0102", "555-0103", "www.engines.test", region, state, "UK"),
            (found.ExtraPhone1, found.MobilePhone, found.FaxPhone, found.WebAddress, found.TaxRegionDescription, found.StateName, found.Country));
    }

    [Fact]
    public void J2_AnInactiveCustomerIsUpdatedAndActiveAgain()
    {
        var contact = SyncedContact("Analytical Engines");
        var service = new AuthService().GetDataService();
        var stored = service.FindById(new Qbo.Customer { Id = contact.QBOCustomerId });
        stored.Active = false;
        stored.sparse = true;
        stored.sparseSpecified = true;
        service.Update(stored);

        contact.QBOSyncToken = null;   // the update takes the service's current token
        var updated = new ContactController().UpdateContact(contact).Result;
        Assert.Null(updated.Exception);
        Assert.True(service.FindById(new Qbo.Customer { Id = contact.QBOCustomerId }).Active);
    }

    [Fact]
    public void J3_EmployeesAreCreatedUpdatedAndFound()
    {
        var staff = new EmployeeController();
        var employee = Desktop.NewEmployee("Grace", Unique("Hopper"));
        var hired = staff.CreateEmployeeAsync(employee).Result;
        employee.QBOId = hired.QBSyncId;
        employee.QBOSyncToken = hired.QBOSyncToken;
        employee.WorkPhone = "555-0199";
        employee.PhoneExt = "12";
        Assert.Equal("1", staff.UpdateEmployeeAsync(employee).Result.QBOSyncToken);
        Assert.Equal(new DateTime(2020, 1, 6), new AuthService().GetDataService().FindById(new Qbo.Employee { Id = hired.QBSyncId }).HiredDate);

        Assert.Equal("555-0199", staff.GetEmployeeAsync(hired.QBSyncId).Result.PrimaryPhone);
        Assert.Equal(hired.QBSyncId, staff.GetEmployeeAsync(employee).Result.Id);
        Assert.Contains(staff.GetEmployeesAsync().Result, x => x.DisplayName == employee.FullName);
    }

    [Fact]
    public void J4_WorkCodeIsMatchedToTheItemOfItsName()
    {
        var items = new ItemController();
        var code = Desktop.NewWorkCode("300", Unique("Payroll"), false);
        var item = Desktop.NewItem(code.CombinedDescription);

        Assert.Contains(items.GetAllItemsAsync().Result, x => x.Id == item.Id);
        var matched = items.GetItemAsync(code).Result;
        Assert.Equal(item.Id, matched.Id);
        Assert.Equal(QuickBooksOnline.Helpers.ItemType.Service, matched.Type);
        Assert.Equal(code.CombinedDescription, items.GetItemAsync(item.Id).Result.Name);
    }

    [Fact]
    public void J5_AccountsCompanyNameAndTaxCodesAreRead()
    {
        var accounts = new AccountController().GetAccountsAsync().Result;
        Assert.Equal(QuickBooksOnline.Helpers.AccountType.AccountsReceivable, accounts.Single(x => x.Id == company.Settings.AccountReceivable.Value).AccountType);
        Assert.Equal("Sandbox Company", new CompanyController().GetCompanyAsync().Result.CompanyName);
        var taxCodes = new TaxCodeController().GetAllItems().Result;
        Assert.False(taxCodes.Single(x => x.Id == company.Settings.DefaultNonTaxableItem.Value).Taxable);
    }

    [Fact]
    public void J6_InvoiceCarriesItsLineKindsAndIsNotSentTwice()
    {
        var contact = SyncedContact("Babbage & Co");
        var code = SyncedWorkCode();
        int expenseCode = Desktop.Insert("INSERT INTO valTblTimeCardExpenseCode (fldTCExpenseCodeDesc, QBOId) VALUES ('Postage', '')");
        var invoice = Desktop.NewInvoice(contact, 501, new DateTime(2024, 3, 5), Desktop.NewEmployee("Ida", Unique("Rhodes")).EmployeeID,
            new[] { System.Tuple.Create(code, 2.0, 300m) }, 40m, expenseCode, 30, 12.5, 10m);

        var result = new InvoiceController().CreateInvoice(invoice);
        Assert.Null(result.Exception);
        var stored = StoredInvoice(result.QBSyncId);
        Assert.Equal("501", stored.DocNumber);
        Assert.Equal(new DateTime(2024, 3, 5), stored.TxnDate);
        var lines = stored.Line.Select(l => l.Description + "|" + l.Amount.ToString("0.00") + "|" + ((l.AnyIntuitObject as Qbo.SalesItemLineDetail)?.ItemRef.Value ?? l.DetailType.ToString()));
        Assert.Equal(new[]
        {
            code.Description + "|300.00|" + code.QBOId,
            "Filing fee|45.00|" + company.Settings.DefaultExpenseItem.Value,    // an expense code without item: the default one
            "30 miles at $0.50/mile|15.00|" + company.Settings.DefaultMileageItem.Value,
            "Late fee|12.50|" + company.Settings.DefaultLateFeeItem.Value,
            "Discount|10.00|DiscountLineDetail"
        }, lines);
        Assert.Equal(362.5m, stored.TotalAmt);

        Assert.Equal("This invoice already exists in QuickBooks Online", new InvoiceController().CreateInvoice(invoice).Exception.Message);
    }

    [Fact]
    public void J6_InvoiceWithAnUnsyncedWorkCodeIsRefused()
    {
        var invoice = Desktop.NewInvoice(SyncedContact("Jacquard"), 502, DateTime.Today, 0,
            new[] { System.Tuple.Create(Desktop.NewWorkCode("400", Unique("Audit"), false), 1.0, 80m) }, 0m, 0, 0, 0, 0m);
        var result = new InvoiceController().CreateInvoice(invoice);
        Assert.StartsWith("The work code - Audit", result.Exception.Message);
        Assert.EndsWith("is not syncd to QuickBooks Online", result.Exception.Message);
    }

    [Fact]
    public void J7_CreditMemoGetsALateFeeLineAndIsNotSentTwice()
    {
        var contact = SyncedContact("Menabrea");
        var memo = Desktop.NewInvoice(contact, 9001, new DateTime(2024, 3, 6), 0, new[] { System.Tuple.Create(SyncedWorkCode(), 1.0, 50m) }, 0m, 0, 0, -5, 0m);
        var memos = new CreditMemoController();

        var result = memos.CreateCreditMemo(memo, new List<PaymentInvoice>());
        Assert.Null(result.Exception);
        var stored = new AuthService().GetDataService().FindById(new Qbo.CreditMemo { Id = result.QBSyncId });
        Assert.Equal(new DateTime(2024, 3, 6), stored.TxnDate);
        Assert.Equal(new[] { 50m, 5m }, stored.Line.Select(l => l.Amount));
        Assert.Equal(company.Settings.DefaultLateFeeItem.Value, ((Qbo.SalesItemLineDetail)stored.Line[1].AnyIntuitObject).ItemRef.Value);
        Assert.Equal(-55.0, new ContactController().GetContactDTOAsync(contact.QBOCustomerId).Result.Balance);

        Assert.Equal("This credit memo already exists in QuickBooks Online", memos.CreateCreditMemo(memo, new List<PaymentInvoice>()).Exception.Message);
    }

    [Fact]
    public void J8_PaymentsAreCreatedWithTheirInvoicesAndListedByDate()
    {
        var contact = SyncedContact("Somerville");
        var invoice = Desktop.NewInvoice(contact, 601, new DateTime(2023, 1, 10), 0, new[] { System.Tuple.Create(SyncedWorkCode(), 1.0, 200m) }, 0m, 0, 0, 0, 0m);
        Desktop.SaveSync(invoice, new InvoiceController().CreateInvoice(invoice));
        int visa = Desktop.Insert("INSERT INTO valTblPaymentTypes (fldPaymentTypeDesc, fldPaymentCreditCard, QBOId) VALUES ('Visa', 1, '3')");
        var payment = Desktop.NewPayment(contact, visa, new DateTime(2023, 1, 20), "4111", System.Tuple.Create(invoice, 150m));

        var result = new PaymentController().CreatePayment(payment.Item1, payment.Item2);
        Assert.Null(result.Exception);
        Assert.Equal(50m, StoredInvoice(invoice.QBOId).Balance);
        Assert.Equal(new DateTime(2023, 1, 20), new AuthService().GetDataService().FindById(new Qbo.Payment { Id = result.QBSyncId }).TxnDate);

        var qbo = new AuthService().GetDataService();   // payments entered in QuickBooks Online
        foreach (var date in new[] { new DateTime(2023, 2, 1), new DateTime(2023, 2, 28), new DateTime(2023, 3, 1) })
            qbo.Add(new Qbo.Payment { CustomerRef = new Qbo.ReferenceType { Value = contact.QBOCustomerId }, TotalAmt = 10m, TotalAmtSpecified = true, TxnDate = date, TxnDateSpecified = true });
        var payments = new PaymentController();
        var february = payments.GetAllPaymentsAsync(new DateTime(2023, 2, 1), new DateTime(2023, 2, 28)).Result;
        Assert.Equal(new[] { new DateTime(2023, 2, 1), new DateTime(2023, 2, 28) }, february.Select(p => p.TxnDate).OrderBy(d => d));
        Assert.Equal(contact.PrintAs, february[0].CustomerName);
        Assert.DoesNotContain(february, p => p.PreviouslySyncd);
        Desktop.ImportPayment(contact, february[0]);
        Assert.Equal(new[] { true, false }, payments.GetAllPaymentsAsync(new DateTime(2023, 2, 1), new DateTime(2023, 2, 28)).Result.Select(p => p.PreviouslySyncd));
    }

    [Fact]
    public void J9_ServiceErrorsComeBackAsFriendlyTextsAndAreLogged()
    {
        var colon = Desktop.NewContact("Bad", Unique("Name"), "Colon: Inc", null);
        colon.ContactTable.fldPrintAs = Unique("Colon: Inc");
        var refused = new ContactController().CreateContactAsync(colon).Result;
        Assert.StartsWith("Please remove any invalid characters from the item and try again.", refused.Exception.Message);

        var staff = new EmployeeController();
        var employee = Desktop.NewEmployee("Alan", Unique("Turing"));
        var hired = staff.CreateEmployeeAsync(employee).Result;
        employee.QBOId = hired.QBSyncId;
        employee.QBOSyncToken = hired.QBOSyncToken;
        staff.UpdateEmployeeAsync(employee).Wait();
        employee.FullName = Unique("Renamed");   // not found by name, so its old sync token is sent
        var stale = Assert.Throws<AggregateException>(() => staff.UpdateEmployeeAsync(employee).Wait()).InnerException;
        Assert.StartsWith("This item was updated in QuickBooks Online.", stale.Message);

        var log = File.ReadAllText(company.LogFile);
        Assert.Contains("Exception when creating a customer : \n\nException Message: \n\nPlease remove any invalid characters", log);
        Assert.Contains("Exception when updating employee: \n\nException Message: \n\nThis item was updated in QuickBooks Online.", log);
    }
}
