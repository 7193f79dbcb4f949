Imports Common.Logging
Imports LinqLayer
Imports ReportsGenerator

''' <summary>
''' Usage: ReportsGenerator.Example.exe OUTPUT_FOLDER [CONNECTION_STRING]
''' Without a connection string the data layer reads it from the registry (README set-up).
''' </summary>
Module Program
    Private ReadOnly Log As ILog = LogManager.GetLogger("ReportsGenerator.Example")
    Private Q1Begin As New Date(2024, 1, 1)
    Private Q1End As New Date(2024, 3, 31)
    Private Const Version As String = "Example"

    Function Main(args As String()) As Integer
        If args.Length < 1 Then
            Console.Error.WriteLine("usage: ReportsGenerator.Example.exe OUTPUT_FOLDER [CONNECTION_STRING]")
            Return 2
        End If
        Dim output = args(0)
        Directory.CreateDirectory(output)
        If args.Length > 1 Then Utility.ForceOverrideSQLConnectionString(args(1))
        Dim company = ReportGenerator.GetMyCompanyName()

        Console.WriteLine("Billing")
        Export(output, ReportGenerator.ARAgingSummaryFileName, Function() ReportGenerator.LoadARAgingSummary(Q1End, True, "Contact", False, All, All, 0, New List(Of Object), "", "", "", "", False, False, False, False, True, 0, False, "", "", company, Version))
        Export(output, ReportGenerator.ARAgingPartialFileName, Function() ReportGenerator.loadARAgingPartial(Q1End, True, "Contact", False, All, All, 0, New List(Of Object), "", "", "", "", False, False, "", True, 0, False, "", "", company, Version))
        Export(output, ReportGenerator.ARReconciliationFullFileName, Function() ReportGenerator.LoadARReconciliationFull("", "", "", "", All, All, False, "Contact", Q1Begin, Q1End, True, 0, "", False, "", company, Version))
        Export(output, ReportGenerator.ARReconciliationPartialFileName, Function() ReportGenerator.LoadARReconciliationPartial("", "", "", "", "", "", "", All, All, False, False, False, "Contact", Q1Begin, Q1End, True, 0, "", False, "", company, Version))
        Export(output, ReportGenerator.ARReconciliationSummaryFileName, Function() ReportGenerator.LoadARReconciliationSummary("", Q1Begin, Q1End, company, Version, 0, "", "", True))
        Export(output, ReportGenerator.ARReconciliationSummaryHideAppliedFileName, Function() ReportGenerator.LoadARReconciliationSummaryHideApplied("", Q1Begin, Q1End, company, Version, 0, "", "", True))
        Export(output, ReportGenerator.ARRealizationSummaryFileName, Function() ReportGenerator.LoadARRealizationSummary(Q1Begin, Q1End, "Contact", All, All, 0, "", 0, "", 0, "", 0, "", False, company, Version, "", True, False, ""))
        Export(output, ReportGenerator.ARRealizationPartialFileName, Function() ReportGenerator.LoadARRealizationPartial(Q1Begin, Q1End, "Contact", All, All, 0, "", 0, "", 0, "", 0, "", False, company, Version, "", True, False, ""))
        Export(output, ReportGenerator.WIPFullReportFileName, Function() ReportGenerator.LoadWIPFullReport(Q1Begin, Q1End, "Contact", "", "", "", "", "", "", -1, "", "", "", "", False, False, 0, False, False, "Date", True, company, Version, 0, "", False, True, True, "", All, All, All, All, All, All, False, True, True, True, True, True, True, True, True, True))
        Export(output, ReportGenerator.WIPSummaryReportFileName, Function() ReportGenerator.LoadWIPSummaryReport("", "", "", "", "", "", "", "", False, Q1Begin, Q1End, company, Version, 0, "", All, All, All, All, All, All, True, "", True))
        Export(output, ReportGenerator.WIPAgedSummaryReportFileName, Function() ReportGenerator.LoadWIPAgedSummaryReport(Q1Begin, Q1End, True, "Contact", "", "", 0, "", "", False, False, True, company, Version, "", All, "", All))
        Export(output, ReportGenerator.WIPAgedSummaryDetailReportFileName, Function() ReportGenerator.LoadWIPAgedSummaryDetailReport(Q1Begin, Q1End, True, "Contact", "", "", 0, "", "", False, False, True, company, Version, "", All, ""))
        Export(output, ReportGenerator.WIPReconciliationSummaryDetailReportFileName, Function() ReportGenerator.LoadWIPReconciliationSummaryDetail("", "", "", 0, "", Q1Begin, Q1End, True, True, company, Version, "", "", All, All))
        Export(output, ReportGenerator.WIPReconciliationDetailReportFileName, Function() ReportGenerator.LoadWIPReconciliationPartial("Contact", "", "", "", 0, "", Q1Begin, Q1End, True, False, True, company, Version, "", False, "", All, All, True))
        Export(output, ReportGenerator.WIPReconciliationFullReportFileName, Function() ReportGenerator.LoadWIPReconciliationFull("Staff", "", "", "", 0, "", Q1Begin, Q1End, True, False, True, company, Version, "", False, "", All, All, True))
        Export(output, ReportGenerator.InvoiceReconciliationSummaryDetailReportFileName, Function() ReportGenerator.LoadInvoiceRecSummaryDetail(Q1Begin, Q1End, "Contact", "", "", "", "", 0, "", "", False, company, Version, "", True, False, "", All, All))
        Export(output, ReportGenerator.InvoiceReconciliationPartialReportFileName, Function() ReportGenerator.LoadInvoiceRecPartial(Q1Begin, Q1End, "Invoice Number", "", "", "", 0, "", "", "", False, True, company, Version, "", True, False, "", All, All))
        Export(output, ReportGenerator.InvoiceReconciliationFullReportFileName, Function() ReportGenerator.LoadInvoiceRecFull(Q1Begin, Q1End, "Contact", "", "", "", 0, "", "", "", False, True, company, Version, "", True, False, "", All, All))

        Console.WriteLine("Contacts")
        Dim groups = ReportGenerator.GetContactGroupsWhere(New List(Of Object) From {1})
        Export(output, ReportGenerator.FullContactReportFileName, Function() ReportGenerator.LoadFullContactReport("", "", "", "", "", 0, "", -1, "Contact", True, "", Version))
        Export(output, ReportGenerator.AddressBookReportFileName, Function() ReportGenerator.LoadAddressBookReport("", 0, "", 0, "", 0, "", -1, 0, "", "", 0, "", company, Version, "", All))
        Export(output, ReportGenerator.BillToContactsReportFileName, Function() ReportGenerator.LoadBillToContactsReport(True, 0, True, 0, "", 0, "", Version, ""))
        Export(output, ReportGenerator.BirthdayListReportFileName, Function() ReportGenerator.LoadBirthdayListReport(2, "1900", 2, 0, "", company, Version, "", "March", ""))
        Export(output, ReportGenerator.HiddenContactReportFileName, Function() ReportGenerator.LoadHiddenContactReport(False, 0, 0, "", 0, "", 0, "", 0, "", "", company, Version, "", ""))
        Export(output, ReportGenerator.ProfessionReportFileName, Function() ReportGenerator.LoadProfessionReport(0, "", company, Version, "", ""))
        Export(output, ReportGenerator.PhoneListingReportFileName, Function() ReportGenerator.LoadPhoneListingReport(groups, 0, "", 0, "", 0, "", -1, 0, "", "", 0, company, Version, "", "", "Contact"))
        Export(output, ReportGenerator.ContactListingReportFileName, Function() ReportGenerator.LoadContactListReport(1, "", 0, "", 0, "", 0, "", 0, "", 0, "", -1, "", False, False, 0, company, Version, "", ""))
        Export(output, ReportGenerator.ContactActivityReportFileName, Function() ReportGenerator.LoadContactActivityReport(Q1Begin, Q1End, "", "", "", "", 0, "", 0, "", True, True, True, True, True, True, True, True, "Date", company, Version, "", All, All, All, All, True, ""))
        Export(output, ReportGenerator.RolodexReportFileName, Function() ReportGenerator.LoadRolodexReport("", "", "", "", "", "", -1, 0, "", "Large (3 X 5) Avery 5388", ""))
        Dim fields As New List(Of CustomReports.ContactField) From {
            New CustomReports.ContactField With {.Name = "Contact", .ColumnName = "Contact", .SqlField = "c.fldCompanyName", .CssClass = "custom1", .MinWidth = 2000, .Resizable = True},
            New CustomReports.ContactField With {.Name = "City", .ColumnName = "City", .SqlField = "c.fldCity", .CssClass = "custom2", .MinWidth = 1440, .Resizable = False},
            New CustomReports.ContactField With {.Name = "Referral", .ColumnName = "Referral", .SqlField = "c.fldCustom1", .CssClass = "custom3", .MinWidth = 1440, .Resizable = True}}
        Export(output, ReportGenerator.CustomFieldReportFileName, Function() ReportGenerator.LoadCustomFieldReport(fields, 1, "", 0, company, Version, 0, "", ""))
        Export(output, ReportGenerator.PortalContactsReportFileName, Function() ReportGenerator.LoadPortalContactsReport(True, "", 0, False, 0, "", 0, "", 0, "", 0, "", 0, "", company, Version, "", ""))

        Console.WriteLine("Projects")
        Dim none = ReportGenerator.nullDate
        Export(output, ReportGenerator.DueDatePartialReportFileName, Function() ReportGenerator.LoadDueDatePartialDetail("", "", "", "", "", "", "", "", none, none, none, none, "", "", "", Q1Begin, New Date(2024, 6, 30), False, "Due Date", "Contact", True, True, company, Version, 0, "", False, False, False, "", All, All, All, All, All, All, All, All))
        Export(output, ReportGenerator.DueDateFullReportFileName, Function() ReportGenerator.LoadDueDateFullDetail("", "", "", "", "", "", "", "", none, none, none, none, "", "", "", Q1Begin, New Date(2024, 6, 30), False, "Contact", "Due Date", True, True, False, False, False, False, True, company, Version, 0, "", False, False, True, False, True, False, "", All, All, All, All, All, All, All, All))
        Export(output, ReportGenerator.CurrentStatusReportFileName, Function() ReportGenerator.LoadCurrentStatusReport("Contact", "Project", False, "", "", "", False, False, "", "", "", "", "", "", "", "", -1, "", False, Q1Begin, Q1End, False, company, Version, 0, "", "", False))

        Console.WriteLine("Staff")
        Export(output, ReportGenerator.StaffActivityReportFileName, Function() ReportGenerator.LoadStaffActivityReport(False, 0, Q1Begin, Q1End, True, True, True, True, True, True, True, True, "", "", "", "", "", "", "", "", True, "", "", "", "", False, "", False, "Date", False, company, Version, 0, "", All, All, All, All, True, False, False, "", False, False))
        Dim period = ReportGenerator.CalculatePayrollDates(New Date(2024, 3, 6), 0, False, False, True, False, False, False, none, none)
        Console.WriteLine("  pay period of 2024-03-06: {0:yyyy-MM-dd} to {1:yyyy-MM-dd}", period(0), period(1))
        Export(output, ReportGenerator.StaffTimeSheetReportFileName & "_Detail", Function() ReportGenerator.LoadTimeSheetDetailReport(period(0), period(1), 2, True, False, False, True, False, True, 0, 0, company, Version))
        Export(output, ReportGenerator.StaffTimeSheetReportFileName & "_Summary", Function() ReportGenerator.LoadTimeSheetSummaryReport(False, 2, period(0), period(1), True, True, False, True, 0, 0, company, Version))
        Export(output, ReportGenerator.StaffTimeSheetReportFileName & "_AllStaff", Function() ReportGenerator.LoadTimeSheetSummaryReport(True, 0, period(0), period(1), True, True, True, False, 0, 0, company, Version))
        Export(output, ReportGenerator.StaffTimeSheetReportFileName & "_MultiStaff", Function() ReportGenerator.LoadTimeSheetMultiStaffSummaryReport(New List(Of Integer) From {1, 2}, period(0), period(1), False, False, 0, 0, company, Version))
        Export(output, "ExpenseReport", Function() ReportGenerator.LoadExpenseReport(period(0), period(1), New List(Of Integer) From {1, 2}, 0, company, Version))

        Console.WriteLine("Invoices")
        Dim invoices = {(1, 1004, "Date_SummaryLineItems"), (1, 1005, "Date_PartialLineItems"), (1, 1006, "Date_FullLineItems"),
            (2, 1007, "Full_SummaryDetail"), (2, 1008, "Partial_PartialLineItems"), (2, 1009, "StaffPartial_PartialLineItems"),
            (3, 1010, "BillingDetail_FullLineItems"), (1, 1011, "Custom"), (2, 1012, "Summary"), (1, 1013, "LegalLetter")}
        For Each i In invoices
            ExportInvoice(output, "Invoice" & i.Item2 & "_" & i.Item3, New InvoiceManager(i.Item1).First(Function(x) CInt(x.InvoiceNumber) = i.Item2))
        Next
        Export(output, "CustomFieldCompanyListing", Function() ReportGenerator.LoadCustomFieldCompanyListingReport(0, "", 0, "", 0, "", "", "", company, Version, "", "Referral", "Custom 2", "Custom 3", "Custom 4", "Custom 5"))
        Export(output, "CustomFieldPercentage", Function() ReportGenerator.LoadCustomFieldPercentageReport(company, Version, "", "fldCustom1", "Detail"))

        Console.WriteLine("Automation dates (now {0:yyyy-MM-dd HH:mm})", Date.Now)
        Dim schedules = {
            ("daily, every 2 days at 07:00", Utility.AutomationRecurType.Daily, 2, 1, 0, Utility.AutomationDaysOfWeek.None, 0),
            ("weekly on Monday and Thursday", Utility.AutomationRecurType.Weekly, 1, 1, 0, Utility.AutomationDaysOfWeek.Monday Or Utility.AutomationDaysOfWeek.Thursday, 0),
            ("monthly on the 31st", Utility.AutomationRecurType.MonthlySpecificDay, 1, 31, 0, Utility.AutomationDaysOfWeek.None, 0),
            ("monthly on the last Friday", Utility.AutomationRecurType.MonthlySpecificWeekDay, 1, 1, 4, Utility.AutomationDaysOfWeek.Friday, 0),
            ("yearly on April 15", Utility.AutomationRecurType.YearlySpecificDay, 1, 15, 0, Utility.AutomationDaysOfWeek.None, 3)}
        For Each s In schedules
            Dim report As New CustomReports(New ReportsCustom()) With {
                .DeliveryRecurrenceType = s.Item2, .DeliveryInterval = s.Item3, .DeliveryDayOfMonth = s.Item4, .DeliveryInstance = s.Item5,
                .DeliveryDayOfTheWeekMask = s.Item6, .DeliveryMonthOfYear = s.Item7, .DeliveryTime = New Date(1970, 1, 1, 7, 0, 0)}
            Console.WriteLine("  {0}: next run {1:yyyy-MM-dd}", s.Item1, ReportGenerator.GenerateNextOccurrenceInSeries(report))
        Next
        Return If(failures = 0, 0, 1)
    End Function

    Private failures As Integer

    ''' <summary>Writes the invoice's PDF as the desktop program gets it (GetReportStream) to name.pdf; a failure is printed and counted.</summary>
    Private Sub ExportInvoice(folder As String, name As String, invoice As Invoice)
        Dim path = IO.Path.Combine(folder, name & ".pdf")
        Try
            Using pdf = ReportGenerator.GetReportStream(invoice), file = IO.File.Create(path)
                pdf.CopyTo(file)
            End Using
            Console.WriteLine("  {0} ({1:N0} bytes)", path, New FileInfo(path).Length)
        Catch ex As Exception
            failures += 1
            Console.WriteLine("  {0} FAILED: {1}", name, ex.GetBaseException().Message)
        End Try
    End Sub

    ''' <summary>Loads the report's data and exports it as name.pdf in the folder; a failure is printed and counted.</summary>
    Private Sub Export(folder As String, name As String, load As Func(Of ReportDataHolder))
        Dim path = IO.Path.Combine(folder, name & ".pdf")
        Try
            ReportGenerator.ExportReport(load(), Log, path)
            Console.WriteLine("  {0} ({1:N0} bytes)", path, New FileInfo(path).Length)
        Catch ex As Exception
            failures += 1
            Console.WriteLine("  {0} FAILED: {1}", name, ex.GetBaseException().Message)
        End Try
    End Sub
End Module
