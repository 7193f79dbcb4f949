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
    Public Sub CustomFieldReportPrintsAResizableFieldNamedApartFromItsColumn()
        ' The custom7 slot's field is bound to the column F7; its heading is the field's name.
        Dim fields As New List(Of LinqLayer.CustomReports.ContactField) From {
            New LinqLayer.CustomReports.ContactField With {.Name = "Contact", .ColumnName = "Contact", .SqlField = "c.fldCompanyName", .CssClass = "custom1", .MinWidth = 2000, .Resizable = True},
            New LinqLayer.CustomReports.ContactField With {.Name = "Phone", .ColumnName = "F7", .SqlField = "c.fldMainPhone", .CssClass = "custom7", .MinWidth = 1440, .Resizable = True}}
        Dim pdf = db.Export(LoadCustomFieldReport(fields, 1, "", 0, "Sample Company", "1", 0, "", ""), "customphone")
        Assert.Contains("(Phone)", pdf)
        Assert.DoesNotContain("(F7)", pdf)
        Assert.Contains("(555-0110)", pdf)   ' Acme Tax LLC's main phone
    End Sub
End Class
