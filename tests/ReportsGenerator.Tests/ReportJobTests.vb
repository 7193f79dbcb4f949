Imports ReportsGenerator
Imports ReportsGenerator.ReportGenerator

''' <summary>One job of each report family 007 dispatches: the data loaded from the sample rows is in the exported PDF.</summary>
<Collection("Reports")>
Public Class ReportJobTests
    Private ReadOnly db As ReportsDatabase
    Private ReadOnly q1Begin As New Date(2024, 1, 1)
    Private ReadOnly q1End As New Date(2024, 3, 31)

    Public Sub New(db As ReportsDatabase)
        Me.db = db
    End Sub

    <Fact>
    Public Sub BillingAgingSummaryHoldsEachContactsBalanceInItsBucket()
        ' Birch & Co: invoice 1002 (Feb 10, 800) less 300 applied is 500 over 30 days; the unapplied retainer (100)
        ' and the discount (50) count in the current bucket, so the total is 350.
        Dim pdf = db.Export(LoadARAgingSummary(q1End, True, "Contact", False, All, All, 0, New List(Of Object), "", "", "", "", False, False, False, False, True, 0, False, "", "", "Sample Company", "1"), "aging")
        Assert.Contains("(Birch & Co)", pdf)
        Assert.Contains("(500.00)", pdf)
        Assert.Contains("(-150.00)", pdf)
        Assert.Contains("(350.00)", pdf)
        Assert.Contains("(Acme Tax LLC)", pdf)
        Assert.DoesNotContain("(0)", pdf)   ' the "Over 90" column (a CASE of the aging's money columns) prints 0.00 as the others
    End Sub

    <Fact>
    Public Sub ContactAddressBookHoldsTheCurrentContactsAddresses()
        Dim pdf = db.Export(LoadAddressBookReport("", 0, "", 0, "", 0, "", -1, 0, "", "", 0, "", "Sample Company", "1", "", All), "addressbook")
        Assert.Contains("(10 Main Street)", pdf)
        Assert.Contains("(Springfield, IL 62701)", pdf)
        Assert.DoesNotContain("Dale Former Client", pdf)
    End Sub

    <Fact>
    Public Sub ProjectDueDatesHoldTheOpenProjectsWithTheirCurrentStepsDueDate()
        Dim none = nullDate
        Dim pdf = db.Export(LoadDueDateFullDetail("", "", "", "", "", "", "", "", none, none, none, none, "", "", "", q1Begin, New Date(2024, 6, 30), False, "Contact", "Due Date", False, True, False, False, False, False, True, "Sample Company", "1", 0, "", False, False, True, False, True, False, "", All, All, All, All, All, All, All, All), "duedate")
        Assert.Contains("(Tax Return 2023)", pdf)
        Assert.Contains("(04/05/2024)", pdf)
        Assert.Contains("(K-1 from partnership)", pdf)
        Assert.Contains("(1,500.00)", pdf)   ' the budget's money (ISNULL of a money column, selected from a derived table)
    End Sub

    <Fact>
    Public Sub StaffTimeSheetSplitsADaysHoursIntoRegularAndOvertime()
        ' Bob worked 9.5 hours on Mar 5: with the daily rule 8 are regular and 1.5 overtime.
        Dim holder = LoadTimeSheetSummaryReport(False, 2, New Date(2024, 3, 3), New Date(2024, 3, 9), True, True, False, True, 0, 0, "Sample Company", "1")
        Dim value = Function(name As String) holder.ParameterFieldInfo.Cast(Of CrystalDecisions.Shared.ParameterField)().First(Function(p) p.Name = name).CurrentValues(0).Value
        Assert.Equal(12.0, CDbl(value("Regular")))
        Assert.Equal(1.5, CDbl(value("OverTime")))
        Dim pdf = db.Export(holder, "timesheet")
        Assert.Contains("(Bob Baker)", pdf)
        Assert.Contains("(03/05/2024)", pdf)
        Assert.Contains("(9.50)", pdf)   ' the day's hours, summed as the hours are kept (not whole hours)
    End Sub

    <Fact>
    Public Sub StaffMultiStaffTimeSheetMergesTheStaffMembersReimbursables()
        ' Bob's parking on Mar 6 (12.75, reimbursable) is merged with Ann's days, which have no expense; taken out again after.
        Dim expense As Integer
        Using conn As New Data.SqlClient.SqlConnection(LinqLayer.Utility.GetSQLConnectionString())
            conn.Open()
            Using cmd As New Data.SqlClient.SqlCommand("INSERT INTO tblTimeCardExpense (fldTCExpenseTimeCardID, fldTCExpenseCodeID, fldTCExpenseDesc, fldTCExpenseAmount, fldTCExpenseBillable, fldTCExpenseReimburse) VALUES (@card, 1, @desc, @amount, 0, 1); SELECT CAST(SCOPE_IDENTITY() AS int)", conn)
                cmd.Parameters.AddWithValue("@card", 3)
                cmd.Parameters.AddWithValue("@desc", "Parking")
                cmd.Parameters.AddWithValue("@amount", 12.75D)
                expense = CInt(cmd.ExecuteScalar())
            End Using
            Try
                Dim pdf = db.Export(LoadTimeSheetMultiStaffSummaryReport(New List(Of Integer) From {1, 2}, New Date(2024, 3, 3), New Date(2024, 3, 9), False, False, 0, 0, "Sample Company", "1"), "multistaff")
                Assert.Contains("(Ann Able)", pdf)
                Assert.Contains("(12.75)", pdf)
            Finally
                Using cmd As New Data.SqlClient.SqlCommand("DELETE FROM tblTimeCardExpense WHERE fldTCExpenseID = @id", conn)
                    cmd.Parameters.AddWithValue("@id", expense)
                    cmd.ExecuteNonQuery()
                End Using
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub AllStaffTimeSheetHoldsEachEmployeesReimbursableExpenses()
        ' Bob's overnight mail (25, reimbursable) on Mar 5 is his Reimb. column; this sheet lists no expenses and no dates.
        Dim pdf = db.Export(LoadTimeSheetSummaryReport(True, 0, New Date(2024, 3, 3), New Date(2024, 3, 9), True, True, False, False, 0, 0, "Sample Company", "1"), "allstaff")
        Assert.Contains("(25.00)", pdf)
        Assert.DoesNotContain("Date", PdfLines(pdf).First(Function(l) l.Contains("Name")))   ' its rows have no date (the staff sheet's have)
    End Sub

    ' Wrong values on good input: dates and per-contact totals as the billing and contact reports print them.

    <Fact>
    Public Sub BillingReconciliationPrintsTransactionDatesAsDates()
        ' TransDate is NULL in the UNION's first branch (the beginning balances) and a datetime in the invoice rows.
        Dim pdf = db.Export(LoadARReconciliationFull("", "", "", "", All, All, False, "Contact", q1Begin, q1End, True, 0, "", False, "", "Sample Company", "1"), "reconciliation")
        Assert.Contains("(01/15/2024)", pdf)
        Assert.DoesNotContain("00:00:00", pdf)
    End Sub

    <Fact>
    Public Sub BillingAgingByTransactionAddsUpToTheSummaryForEachContactAndBucket()
        ' The sample's Birch & Co: invoice 1002's open 500.00, the unapplied retainer (-100.00) and courtesy discount (-50.00).
        ' Added: Birch & Co, a 15.00 finance charge of Feb 15 (over 30); Acme: a 25.00 debit memo of Jan 20 (over 60); Cedar Family
        ' Trust: a 200.00 retainer of Mar 30 applied to its invoice of Apr 5, so still unapplied on Mar 31. Taken out again after.
        Dim rows = "INSERT INTO tblPayment (fldPaymentContactID, fldPaymentDate, fldPaymentAmount, fldPaymentReference, fldPaymentTypeID) VALUES (2, '2024-02-15', 15, 'Late fee', 4), (1, '2024-01-20', 25, 'Filing fee', 5), (3, '2024-03-30', 200, 'Check 3301', 1); " &
            "INSERT INTO tblInvoice (fldContactID, fldInvoiceContactID, fldInvoiceNumber, fldInvoiceDate, fldInvoiceAmount, fldInvoiceTypeNewID, fldInvoiceStatusID) VALUES (3, 3, 9004, '2024-04-05', 200, 1, 2); " &
            "INSERT INTO tblPaymentInvoice (fldPIPaymentID, fldPIInvoiceID, fldPIAmount) SELECT p.fldPaymentID, i.fldInvoiceID, 200 FROM tblPayment p, tblInvoice i WHERE p.fldPaymentReference = 'Check 3301' AND i.fldInvoiceNumber = 9004"
        Using conn As New Data.SqlClient.SqlConnection(LinqLayer.Utility.GetSQLConnectionString())
            conn.Open()
            Using cmd As New Data.SqlClient.SqlCommand(rows, conn)
                cmd.ExecuteNonQuery()
            End Using
            Try
                Dim lines = PdfLines(db.Export(loadARAgingPartial(q1End, True, "Contact", False, All, All, 0, New List(Of Object), "", "", "", "", False, False, "", True, 0, False, "", "", "Sample Company", "1"), "agingtransactions"))
                Dim totals = PdfLines(db.Export(LoadARAgingSummary(q1End, True, "Contact", False, All, All, 0, New List(Of Object), "", "", "", "", False, False, False, False, True, 0, False, "", "", "Sample Company", "1"), "agingsummary"))
                ' contact -> Current, Over 30, Over 60, Over 90 (by transaction: each row's buckets added up)
                Dim byTransaction = lines.Where(Function(l) l.Count = 9 AndAlso IsNumeric(l(4))).GroupBy(Function(l) l(0)).
                    ToDictionary(Function(g) g.Key, Function(g) String.Join(" ", Enumerable.Range(5, 4).Select(Function(i) g.Sum(Function(l) CDec(l(i))).ToString("0.00"))))
                Dim summary = totals.Where(Function(l) l.Count = 6 AndAlso IsNumeric(l(5))).ToDictionary(Function(l) l(0), Function(l) String.Join(" ", l.Skip(1).Take(4)))
                Assert.Equal("300.00 0.00 25.00 0.00", summary("Acme Tax LLC"))
                Assert.Equal("-150.00 515.00 0.00 0.00", summary("Birch & Co"))
                Assert.Equal("-200.00 0.00 0.00 0.00", summary("Cedar Family Trust"))
                Assert.Equal(summary.OrderBy(Function(x) x.Key), byTransaction.OrderBy(Function(x) x.Key))
                Assert.Contains(lines, Function(l) l.Take(3).SequenceEqual({"Birch & Co", "Finance Charge", "Late fee"}))
                Assert.Contains(lines, Function(l) l.Take(3).SequenceEqual({"Acme Tax LLC", "Debit Memo", "Filing fee"}))
                Assert.Contains(lines, Function(l) l.Take(3).SequenceEqual({"Birch & Co", "Discount", "Courtesy discount"}))
            Finally
                Using cmd As New Data.SqlClient.SqlCommand("DELETE FROM tblPaymentInvoice WHERE fldPIInvoiceID IN (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 9004); " &
                        "DELETE FROM tblInvoice WHERE fldInvoiceNumber = 9004; DELETE FROM tblPayment WHERE fldPaymentReference IN ('Late fee', 'Filing fee', 'Check 3301')", conn)
                    cmd.ExecuteNonQuery()
                End Using
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub BillingReconciliationCountsAnApplicationFromItsInvoicesDate()
        ' Added: Birch's 135.00 retainer of 2023-12-27, 60.00 of it applied to its invoice of Mar 18; Cedar's 250.00 retainer of
        ' Mar 12 applied to its invoice of Apr 10, so still unapplied on Mar 31. Taken out again after.
        Dim rows = "INSERT INTO tblPayment (fldPaymentContactID, fldPaymentDate, fldPaymentAmount, fldPaymentReference, fldPaymentTypeID) VALUES (2, '2023-12-27', 135, 'Check 2712', 1), (3, '2024-03-12', 250, 'Check 3312', 1); " &
            "INSERT INTO tblInvoice (fldContactID, fldInvoiceContactID, fldInvoiceNumber, fldInvoiceDate, fldInvoiceAmount, fldInvoiceTypeNewID, fldInvoiceStatusID) VALUES (2, 2, 9006, '2024-03-18', 60, 1, 2), (3, 3, 9007, '2024-04-10', 250, 1, 2); " &
            "INSERT INTO tblPaymentInvoice (fldPIPaymentID, fldPIInvoiceID, fldPIAmount) SELECT p.fldPaymentID, i.fldInvoiceID, i.fldInvoiceAmount FROM tblPayment p, tblInvoice i WHERE p.fldPaymentReference = 'Check 2712' AND i.fldInvoiceNumber = 9006 OR p.fldPaymentReference = 'Check 3312' AND i.fldInvoiceNumber = 9007"
        Using conn As New Data.SqlClient.SqlConnection(LinqLayer.Utility.GetSQLConnectionString())
            conn.Open()
            Using cmd As New Data.SqlClient.SqlCommand(rows, conn)
                cmd.ExecuteNonQuery()
            End Using
            Try
                Dim summary = PdfLines(db.Export(LoadARReconciliationSummary("", q1Begin, q1End, "Sample Company", "1", 0, "", "", True), "reconciliationapplied"))
                For Each figure In {"Beginning AR|0.00", "Beginning Unapplied Payments|135.00", "Payments|1,150.00", "Applied Payments|860.00", "Unapplied Payments|290.00"}
                    Assert.Contains(summary, Function(l) l.SequenceEqual(figure.Split("|"c)))
                Next
                ' Its payments list's Applied column adds up to Applied Payments, in Q1 and in Q2 (Cedar's retainer applied to its April invoice).
                For Each quarter In {summary, PdfLines(db.Export(LoadARReconciliationSummary("", New Date(2024, 4, 1), New Date(2024, 6, 30), "Sample Company", "1", 0, "", "", True), "reconciliationq2"))}
                    Assert.Equal(CDec(quarter.First(Function(l) l(0) = "Applied Payments")(1)), quarter.Where(Function(l) l.Count = 6 AndAlso IsDate(l(0))).Sum(Function(l) CDec(l(5))))
                Next
                Dim hideApplied = PdfLines(db.Export(LoadARReconciliationSummaryHideApplied("", q1Begin, q1End, "Sample Company", "1", 0, "", "", True), "reconciliationhideapplied"))
                Assert.Contains(hideApplied, Function(l) l.SequenceEqual({"03/12/2024", "Cedar Family Trust", "Check 3312", "250.00", "250.00"}))
                Dim full = PdfLines(db.Export(LoadARReconciliationFull("", "", "", "", All, All, False, "Contact", q1Begin, q1End, True, 0, "", False, "", "Sample Company", "1"), "reconciliationcontacts"))
                Assert.Contains(full, Function(l) l.SequenceEqual({"Cedar Family Trust", "Ann Able", "Ending Balance", "-250.00"}))
            Finally
                Using cmd As New Data.SqlClient.SqlCommand("DELETE FROM tblPaymentInvoice WHERE fldPIInvoiceID IN (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber IN (9006, 9007)); " &
                        "DELETE FROM tblInvoice WHERE fldInvoiceNumber IN (9006, 9007); DELETE FROM tblPayment WHERE fldPaymentReference IN ('Check 2712', 'Check 3312')", conn)
                    cmd.ExecuteNonQuery()
                End Using
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ContactFullReportPrintsNoteDatesAsDates()
        Dim pdf = db.Export(LoadFullContactReport("", "", "", "", "", 0, "", -1, "Contact", True, "", "1"), "fullcontact")
        Assert.Contains("(02/05/2024)", pdf)   ' the engagement letter's note
    End Sub

    <Fact>
    Public Sub CustomFieldReportPrintsOnlyTheChosenFieldsWithTheirValues()
        ' The example's fields: Referral (the sample's fldCustom1) in the custom3 slot, and a resizable field in custom7 (bound to
        ' the column F7) under its own name; the slots no field was given stay out.
        Dim fields As New List(Of LinqLayer.CustomReports.ContactField) From {
            New LinqLayer.CustomReports.ContactField With {.Name = "Contact", .ColumnName = "Contact", .SqlField = "c.fldCompanyName", .CssClass = "custom1", .MinWidth = 2000, .Resizable = True},
            New LinqLayer.CustomReports.ContactField With {.Name = "City", .ColumnName = "City", .SqlField = "c.fldCity", .CssClass = "custom2", .MinWidth = 1440, .Resizable = False},
            New LinqLayer.CustomReports.ContactField With {.Name = "Referral", .ColumnName = "Referral", .SqlField = "c.fldCustom1", .CssClass = "custom3", .MinWidth = 1440, .Resizable = True},
            New LinqLayer.CustomReports.ContactField With {.Name = "Phone", .ColumnName = "F7", .SqlField = "c.fldMainPhone", .CssClass = "custom7", .MinWidth = 1440, .Resizable = True}}
        Dim pdf = db.Export(LoadCustomFieldReport(fields, 1, "", 0, "Sample Company", "1", 0, "", ""), "customfield")
        Assert.Contains("(Web)", pdf)
        Assert.Contains("(Phone)", pdf)      ' custom7's heading is its field's name, its column F7
        Assert.Contains("(555-0110)", pdf)   ' Acme Tax LLC's main phone
        Assert.Contains("(Springfield)", pdf)
        Assert.DoesNotContain("(Account)", pdf)
        Assert.DoesNotContain("(F8)", pdf)
    End Sub

    <Fact>
    Public Sub ContactListGroupedByManagerWithoutASortChoiceListsTheContacts()
        ' Grouped by account manager, no sort chosen (-1): the manager's order alone.
        Dim pdf = db.Export(LoadContactListReport(1, "", 0, "", 0, "", 0, "", 0, "", 0, "", -1, "", True, False, -1, "Sample Company", "1", "", ""), "contactlistgrouped")
        Assert.Contains("(Acme Tax LLC)", pdf)
    End Sub

    <Fact>
    Public Sub StaffActivityLastTimeStampOnlyKeepsANoteOfOneStampedEntry()
        ' A call whose note is one stamped entry, as the desktop program writes it; taken out again after.
        Using conn As New Data.SqlClient.SqlConnection(LinqLayer.Utility.GetSQLConnectionString())
            conn.Open()
            Using cmd As New Data.SqlClient.SqlCommand("INSERT INTO tblCalls (fldContactID, fldCallDate, fldSubject, fldFor, fldCallAssignedByID, fldNotes, fldPriority) VALUES (1, '2024-03-06', @subject, 1, 2, @notes, 2)", conn)
                cmd.Parameters.AddWithValue("@subject", "Stamped call")
                cmd.Parameters.AddWithValue("@notes", "Ann: 3/6/2024 10:15:00 AM Sent K-1")
                cmd.ExecuteNonQuery()
            End Using
            Try
                Dim pdf = db.Export(LoadStaffActivityReport(False, 0, New Date(2024, 3, 1), New Date(2024, 3, 31), False, True, False, False, False, False, False, False, "1",
                    "", "", "", "", "", "", "", True, "", "", "", "", False, "", False, "Date", True, "Sample Company", "1", 0, "", "", "", "", "", True, False, False, "", False, False), "staffactivitystamped")
                Assert.Contains("(Stamped call)", pdf)
            Finally
                Using cmd As New Data.SqlClient.SqlCommand("DELETE FROM tblCalls WHERE fldSubject = @subject", conn)
                    cmd.Parameters.AddWithValue("@subject", "Stamped call")
                    cmd.ExecuteNonQuery()
                End Using
            End Try
        End Using
    End Sub
End Class
