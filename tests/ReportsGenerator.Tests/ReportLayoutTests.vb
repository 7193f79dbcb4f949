Imports ReportsGenerator
Imports ReportsGenerator.ReportGenerator

''' <summary>Layouts print what their loaders hand them, subreport rows under their own row, invoice totals,
''' headings, letterhead and footer and the partial due date report's checklists.</summary>
<Collection("Reports")>
Public Class ReportLayoutTests
    Private ReadOnly db As ReportsDatabase

    Public Sub New(db As ReportsDatabase)
        Me.db = db
    End Sub

    <Fact>
    Public Sub BillingReconciliationSummaryPrintsEachTotalBesideItsLabel()
        ' The first quarter: invoices 1001-1003, three payments of which 800.00 applied, Birch's retainer unapplied, a discount.
        Dim pdf = db.Export(LoadARReconciliationSummary("", New Date(2024, 1, 1), New Date(2024, 3, 31), "Sample Company", "1", 0, "", "", True), "reconciliationsummary")
        For Each figure In {"Beginning AR|0.00", "Invoices|1,600.00", "Payments|900.00", "Applied Payments|800.00", "Unapplied Payments|100.00", "Discounts|50.00"}
            Dim parts = figure.Split("|"c)
            Assert.Matches("\(" & parts(0) & "\) Tj\s+\S+ 0 Td \(" & Text.RegularExpressions.Regex.Escape(parts(1)) & "\) Tj", pdf)   ' the value on the label's line
        Next
    End Sub

    <Fact>
    Public Sub WipFullListsEachExpenseAndMileageRowAndTheContactOfEachSummaryRow()
        ' The sample's overnight mail (25.00) and 40 miles at 0.50 (20.00); Bookkeeping is done for two contacts (Birch & Co, 2, and Cedar Family Trust, 3).
        Dim lines = PdfLines(db.Export(LoadWIPFullReport(New Date(2024, 1, 1), New Date(2024, 3, 31), "Contact", "", "", "", "", "", "", -1, "", "", "", "", False, False, 0, False, False, "Date", True, "Sample Company", "1", 0, "", False, True, True, "", All, All, All, All, All, All, False, True, True, True, True, True, True, True, True, True), "wipfull"))
        Assert.Contains(lines, Function(l) l.SequenceEqual({"Postage", "Overnight mail", "25.00"}))
        Assert.Contains(lines, Function(l) l.SequenceEqual({"Miles", "Cost per Mile", "Flat Rate", "Amount"}))
        Assert.Contains(lines, Function(l) l.SequenceEqual({"40.00", "0.50", "0.00", "20.00"}))
        Assert.Contains(lines, Function(l) l.SequenceEqual({"Work Code", "2", "Bookkeeping", "4.00", "400.00"}))
        Assert.Contains(lines, Function(l) l.SequenceEqual({"Work Code", "3", "Bookkeeping", "2.00", "300.00"}))
    End Sub

    <Fact>
    Public Sub SubreportRowsPrintUnderTheirOwnRow()
        ' Added: an expense on Ann's 01/10 card (billed on 1001) and 33 miles at 0.65 on an unbilled card of 2023-12-20; taken out again after.
        Using conn As New Data.SqlClient.SqlConnection(LinqLayer.Utility.GetSQLConnectionString())
            conn.Open()
            Dim run = Function(sql As String, id As Integer)
                          Dim cmd As New Data.SqlClient.SqlCommand(sql, conn)
                          cmd.Parameters.AddWithValue("@id", id)
                          Return cmd.ExecuteScalar()
                      End Function
            run("INSERT INTO tblTimeCardExpense (fldTCExpenseTimeCardID, fldTCExpenseCodeID, fldTCExpenseDesc, fldTCExpenseAmount, fldTCExpenseBillable, fldTCExpenseReimburse) VALUES (@id, 1, 'Billed courier', 18, 1, 0)", 1)
            Dim card = CInt(run("INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardWorkCodeID, fldTimeCardTotalTime, fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID) " &
                                "VALUES (2, 2, '2023-12-20', 2, 1, 1, 100, 1); SELECT CAST(SCOPE_IDENTITY() AS int)", 0))
            run("INSERT INTO tblTimeCardMileage (fldTCMileageTimeCardID, fldTCMileageTotal, fldTCMileageCostPerMile, fldTCMileageFlatRate, fldTCMileageBillable) VALUES (@id, 33, 0.65, 0, 1)", card)
            Try
                Dim pdf = db.Export(LoadWIPFullReport(New Date(2024, 1, 1), New Date(2024, 3, 31), "Contact", "", "", "", "", "", "", -1, "", "", "", "", False, False, 0, False, False, "Date", True, "Sample Company", "1", 0, "", False, True, True, "", All, All, All, All, All, All, False, True, True, True, True, True, True, True, True, True), "wipfulllinked")
                Dim lines = PdfLines(pdf)
                Assert.Equal(Row(lines, "03/05/2024") + 3, Row(lines, "Postage"))   ' under Bob's card, after the list's title and headings
                Assert.Equal(Row(lines, "03/06/2024") + 3, Row(lines, "40.00"))
                Assert.DoesNotContain("Billed courier", pdf)
                Assert.DoesNotContain("(0.65)", pdf)
            Finally
                run("DELETE FROM tblTimeCardExpense WHERE fldTCExpenseDesc = 'Billed courier'; DELETE FROM tblTimeCardMileage WHERE fldTCMileageTimeCardID = @id; DELETE FROM tblTimeCard WHERE fldTimeCardID = @id", card)
            End Try
        End Using
        Dim contacts = PdfLines(db.Export(LoadFullContactReport("", "", "", "", "", 0, "", -1, "Contact", True, "", "1"), "fullcontactlinked"))
        Assert.Equal(Row(contacts, "Acme Tax LLC") + 3, Row(contacts, "Amy Assistant"))
        Assert.Equal(Row(contacts, "Birch & Co") + 3, Row(contacts, "Beth Birch"))
    End Sub

    <Fact>
    Public Sub InvoiceTotalsHeadingsAndFirstPageFooterPrintWhereTheyBelong()
        ' Billing detail totals (time cards, then all rows), partial headings, letterhead paper and the first page footer.
        Using conn As New Data.SqlClient.SqlConnection(LinqLayer.Utility.GetSQLConnectionString())
            conn.Open()
            Dim run = Sub(sql As String, value As Object)
                          Dim cmd As New Data.SqlClient.SqlCommand(sql, conn)
                          cmd.Parameters.AddWithValue("@v", value)
                          cmd.ExecuteNonQuery()
                      End Sub
            run("UPDATE tblMyCompanyInfo SET fldInvoiceFirstPageFooter = @v WHERE fldCompanyID = 0", "Remit to Sample Company")
            run("UPDATE tblInvoice SET fldInvoicePrintOnLetterhead = 1 WHERE fldInvoiceNumber = @v", 1010)
            Try
                Dim billingDetail = InvoicePdf(3, 1010)   ' two pages: the billing detail goes on to the second
                Dim lines = PdfLines(billingDetail).Select(Function(l) String.Join(" ", l)).ToList()
                Assert.Contains("6.50 Time 825.00", lines)
                Assert.Contains(lines, Function(l) l.EndsWith("6.50 Total 876.80"))
                Assert.DoesNotContain("Sample Company", lines(0))   ' pre-printed letterhead paper
                Assert.Single(Text.RegularExpressions.Regex.Matches(billingDetail, "Remit to Sample Company"))
                Assert.Contains("(Page 2 of 2)", billingDetail)
            Finally
                run("UPDATE tblMyCompanyInfo SET fldInvoiceFirstPageFooter = NULL WHERE fldCompanyID = @v", 0)
                run("UPDATE tblInvoice SET fldInvoicePrintOnLetterhead = 0 WHERE fldInvoiceNumber = @v", 1010)
            End Try
        End Using
        Assert.Contains(PdfLines(InvoicePdf(2, 1009)), Function(l) l.SequenceEqual({"Staff", "Description", "Hours", "Rate", "Amount"}))
        Assert.Contains(PdfLines(InvoicePdf(2, 1008)), Function(l) l.SequenceEqual({"Service", "Description", "Hours", "Amount"}))
    End Sub

    <Fact>
    Public Sub DueDatePartialPrintsEachChecklistUnderItsProject()
        Dim none = nullDate
        Dim lines = PdfLines(db.Export(LoadDueDatePartialDetail("", "", "", "", "", "", "", "", none, none, none, none, "", "", "", New Date(2024, 1, 1), New Date(2024, 6, 30), False, "Due Date", "Contact", True, True, "Sample Company", "1", 0, "", False, False, False, "", All, All, All, All, All, All, All, All), "duedatepartial"))
        Dim project = Function(due As String) lines.FindIndex(Function(l) l.Contains(due))
        Assert.Equal(project("04/05/2024") + 1, Row(lines, "Checklist"))   ' project 1's checklists, before project 2's row
        Assert.True(Row(lines, "Current Status Checklist") < project("04/20/2024"))
    End Sub

    Private Shared Function InvoicePdf(contactID As Integer, number As Integer) As String
        Using pdf = GetReportStream(New LinqLayer.InvoiceManager(contactID).First(Function(x) CInt(x.InvoiceNumber) = number)), reader As New IO.StreamReader(pdf, Text.Encoding.GetEncoding(1252))
            Return reader.ReadToEnd()
        End Using
    End Function

    Private Shared Function Row(lines As List(Of List(Of String)), first As String) As Integer
        Return lines.FindIndex(Function(l) l(0) = first)
    End Function
End Class
