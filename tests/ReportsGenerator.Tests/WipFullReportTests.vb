Imports ReportsGenerator
Imports ReportsGenerator.ReportGenerator

''' <summary>Layouts that leave out or hide data the loaders hand them (issue 44): WIP full's lists, the all-staff time sheet.</summary>
<Collection("Reports")>
Public Class WipFullReportTests
    Private ReadOnly db As ReportsDatabase

    Public Sub New(db As ReportsDatabase)
        Me.db = db
    End Sub

    <Fact>
    Public Sub WipFullListsEachExpenseAndMileageRowAndTheContactOfEachSummaryRow()
        ' The sample's overnight mail (25.00) and 40 miles at 0.50 (20.00); Bookkeeping is done for two contacts.
        Dim lines = PdfLines(db.Export(LoadWIPFullReport(New Date(2024, 1, 1), New Date(2024, 3, 31), "Contact", "", "", "", "", "", "", -1, "", "", "", "", False, False, 0, False, False, "Date", True, "Sample Company", "1", 0, "", False, True, True, "", All, All, All, All, All, All, False, True, True, True, True, True, True, True, True, True), "wipfull"))
        Assert.Contains({"Postage", "Overnight mail", "25.00"}, lines)
        Assert.Contains({"Miles", "Cost per Mile", "Flat Rate", "Amount"}, lines)
        Assert.Contains({"40.00", "0.50", "0.00", "20.00"}, lines)
        Assert.Contains({"Work Code", "Birch & Co", "Bookkeeping", "4.00", "400.00"}, lines)
        Assert.Contains({"Work Code", "Cedar Family Trust", "Bookkeeping", "2.00", "300.00"}, lines)
    End Sub

    <Fact>
    Public Sub AllStaffTimeSheetHasNoDateColumnWhereTheStaffSheetHasOne()
        ' The all-staff rows (one per employee) have no date; Bob's own sheet has one row a day.
        Dim heading = Function(pdf As String) PdfLines(pdf).First(Function(l) l.Contains("Name"))
        Assert.DoesNotContain("Date", heading(db.Export(LoadTimeSheetSummaryReport(True, 0, New Date(2024, 3, 3), New Date(2024, 3, 9), True, True, False, False, 0, 0, "Sample Company", "1"), "allstaffdate")))
        Assert.Contains("Date", heading(db.Export(LoadTimeSheetSummaryReport(False, 2, New Date(2024, 3, 3), New Date(2024, 3, 9), True, True, False, False, 0, 0, "Sample Company", "1"), "staffdate")))
    End Sub

    ''' <summary>The strings of each line the PDF draws (a line starts where the text moves down or up).</summary>
    Private Shared Function PdfLines(pdf As String) As List(Of String())
        Dim lines As New List(Of List(Of String))
        For Each m As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(pdf, "\S+ (\S+) Td \((.*)\) Tj")
            If m.Groups(1).Value <> "0" OrElse lines.Count = 0 Then lines.Add(New List(Of String))
            lines.Last().Add(m.Groups(2).Value)
        Next
        Return lines.Select(Function(l) l.ToArray()).ToList()
    End Function
End Class
