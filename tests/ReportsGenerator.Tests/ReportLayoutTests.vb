Imports ReportsGenerator
Imports ReportsGenerator.ReportGenerator

''' <summary>Layouts print what their loaders hand them (issue 44).</summary>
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
End Class
