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
        ' Bob's overnight mail (25, reimbursable) on Mar 5 is his Reimb. column; this sheet lists no expenses.
        Dim pdf = db.Export(LoadTimeSheetSummaryReport(True, 0, New Date(2024, 3, 3), New Date(2024, 3, 9), True, True, False, False, 0, 0, "Sample Company", "1"), "allstaff")
        Assert.Contains("(25.00)", pdf)
    End Sub

    ' Wrong values on good input (issue 40): dates and per-contact totals as the billing and contact reports print them.

    <Fact>
    Public Sub BillingReconciliationPrintsTransactionDatesAsDates()
        ' TransDate is NULL in the UNION's first branch (the beginning balances) and a datetime in the invoice rows.
        Dim pdf = db.Export(LoadARReconciliationFull("", "", "", "", All, All, False, "Contact", q1Begin, q1End, True, 0, "", False, "", "Sample Company", "1"), "reconciliation")
        Assert.Contains("(01/15/2024)", pdf)
        Assert.DoesNotContain("00:00:00", pdf)
    End Sub

    <Fact>
    Public Sub BillingAgingByTransactionAddsUpToTheSummaryForEachContact()
        ' Birch & Co: invoice 1002's open 500.00, the unapplied retainer (-100.00) and courtesy discount (-50.00) rows make 350.00.
        Dim rows = PdfLines(db.Export(loadARAgingPartial(q1End, True, "Contact", False, All, All, 0, New List(Of Object), "", "", "", "", False, False, "", True, 0, False, "", "", "Sample Company", "1"), "agingpartial"))
        Dim totals = PdfLines(db.Export(LoadARAgingSummary(q1End, True, "Contact", False, All, All, 0, New List(Of Object), "", "", "", "", False, False, False, False, True, 0, False, "", "", "Sample Company", "1"), "agingtotals"))
        Dim byTransaction = rows.Where(Function(l) l.Count = 9 AndAlso IsNumeric(l(4))).GroupBy(Function(l) l(0)).ToDictionary(Function(g) g.Key, Function(g) g.Sum(Function(l) CDec(l(4))))
        Dim summary = totals.Where(Function(l) l.Count = 6 AndAlso IsNumeric(l(5))).ToDictionary(Function(l) l(0), Function(l) CDec(l(5)))
        Assert.Equal(350D, summary("Birch & Co"))
        Assert.Equal(summary.OrderBy(Function(x) x.Key), byTransaction.OrderBy(Function(x) x.Key))
        Assert.Contains(rows, Function(l) l.Take(3).SequenceEqual({"Birch & Co", "Discount", "Courtesy discount"}))
    End Sub

    <Fact>
    Public Sub ContactFullReportPrintsNoteDatesAsDates()
        Dim pdf = db.Export(LoadFullContactReport("", "", "", "", "", 0, "", -1, "Contact", True, "", "1"), "fullcontact")
        Assert.Contains("(02/05/2024)", pdf)   ' the engagement letter's note
    End Sub

    <Fact>
    Public Sub CustomFieldReportPrintsOnlyTheChosenFieldsWithTheirValues()
        ' The example's fields: Referral (the sample's fldCustom1) in the custom3 slot; the slots no field was given stay out.
        Dim fields As New List(Of LinqLayer.CustomReports.ContactField) From {
            New LinqLayer.CustomReports.ContactField With {.Name = "Contact", .ColumnName = "Contact", .SqlField = "c.fldCompanyName", .CssClass = "custom1", .MinWidth = 2000, .Resizable = True},
            New LinqLayer.CustomReports.ContactField With {.Name = "City", .ColumnName = "City", .SqlField = "c.fldCity", .CssClass = "custom2", .MinWidth = 1440, .Resizable = False},
            New LinqLayer.CustomReports.ContactField With {.Name = "Referral", .ColumnName = "Referral", .SqlField = "c.fldCustom1", .CssClass = "custom3", .MinWidth = 1440, .Resizable = True}}
        Dim pdf = db.Export(LoadCustomFieldReport(fields, 1, "", 0, "Sample Company", "1", 0, "", ""), "customfield")
        Assert.Contains("(Web)", pdf)
        Assert.Contains("(Springfield)", pdf)
        Assert.DoesNotContain("(Account)", pdf)
        Assert.DoesNotContain("(F8)", pdf)
    End Sub

    ''' <summary>The strings of each line the PDF draws (a line starts where the text moves down or up).</summary>
    Private Shared Function PdfLines(pdf As String) As List(Of List(Of String))
        Dim lines As New List(Of List(Of String))
        For Each m As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(pdf, "\S+ (\S+) Td \((.*)\) Tj")
            If m.Groups(1).Value <> "0" OrElse lines.Count = 0 Then lines.Add(New List(Of String))
            lines.Last().Add(m.Groups(2).Value)
        Next
        Return lines
    End Function
End Class
