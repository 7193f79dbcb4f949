Imports ReportsGenerator.ReportGenerator

''' <summary>Invoices as the desktop program prints them (GetReportStream), and the custom field listing and percentage reports.</summary>
<Collection("Reports")>
Public Class InvoiceTests
    Private ReadOnly db As ReportsDatabase

    Public Sub New(db As ReportsDatabase)
        Me.db = db
    End Sub

    ''' <summary>Each line of the PDF as its strings joined by spaces.</summary>
    Private Shared Function Lines(pdf As String) As List(Of String)
        Return PdfLines(pdf).Select(Function(l) String.Join(" ", l)).ToList()
    End Function

    Private Shared Function InvoicePdf(contactID As Integer, number As Integer) As List(Of String)
        Dim invoice = New LinqLayer.InvoiceManager(contactID).First(Function(x) CInt(x.InvoiceNumber) = number)
        Using pdf = GetReportStream(invoice), reader As New StreamReader(pdf, System.Text.Encoding.GetEncoding(1252))
            Return Lines(reader.ReadToEnd())
        End Using
    End Function

    <Fact>
    Public Sub InvoicesPrintTheirLineItemsAsTheirTypeAndLevelOfDetailLayThemOut()
        ' Date invoice, full line items: each time card, then the card's expense and mileage (40 miles at the company's 0.67).
        Dim dateFull = InvoicePdf(1, 1006)
        Assert.Contains("Invoice Number 1006", dateFull)
        Assert.Contains("Springfield, IL 62701", dateFull)
        Assert.Contains("04/04/2024 Ann Able Tax Preparation Organized tax documents 2.00 150.00 300.00", dateFull)
        Assert.Contains("04/04/2024 Mileage Mileage 40.00 0.67 26.80", dateFull)
        Assert.Contains("Total This Invoice 876.80", dateFull)
        Assert.Contains("2,826.80 0.00 0.00 0.00 2,826.80", dateFull)   ' aging: 1003, 1004, 1005 and this one
        ' Date invoice, summary line items: a day's hours under each of its work codes.
        Dim dateSummary = InvoicePdf(1, 1004)
        Assert.Contains("04/02/2024 Bookkeeping 3.00 300.00", dateSummary)
        Assert.Contains("04/02/2024 Tax Preparation 2.00 300.00", dateSummary)
        ' Staff partial: one line for each staff member and line item.
        Assert.Contains("Bob Baker Monthly bookkeeping 3.00 100.00 300.00", InvoicePdf(2, 1009))
        ' Billing detail at full line items: the line item's total after its cards; Cedar's settings add the statement and the billing detail.
        Dim billingDetail = InvoicePdf(3, 1010)
        Assert.Contains("04/09/2024 Total Tax return preparation 3.50 150.00 525.00", billingDetail)
        Assert.Contains("04/14/2024 Invoice 1010 876.80 0.00", billingDetail)
        Assert.Contains("B. Baker 04/08/2024 Bookkeeping 3.00 100.00 300.00", billingDetail)
        ' Acme's invoices carry neither.
        Assert.DoesNotContain("Statement", dateFull)
        Assert.DoesNotContain("Billing Detail", dateFull)
    End Sub

    <Fact>
    Public Sub DateInvoicesSetNotToPrintStaffPrintNoStaff()
        ' Invoices 1005 (partial) and 1006 (full line items) set not to print staff; set back after.
        Dim printStaff = Sub(value As Integer)
                             Using conn As New Data.SqlClient.SqlConnection(LinqLayer.Utility.GetSQLConnectionString()), cmd As New Data.SqlClient.SqlCommand("UPDATE tblInvoice SET fldInvoiceDefaultPrintStaff = @v WHERE fldInvoiceNumber IN (1005, 1006)", conn)
                                 conn.Open()
                                 cmd.Parameters.AddWithValue("@v", value)
                                 cmd.ExecuteNonQuery()
                             End Using
                         End Sub
        printStaff(0)
        Try
            Dim datePartial = InvoicePdf(1, 1005), dateFull = InvoicePdf(1, 1006)
            Assert.Contains("04/03/2024 Tax Preparation 2.00 150.00 300.00", datePartial)
            Assert.Contains("04/04/2024 Tax Preparation Organized tax documents 2.00 150.00 300.00", dateFull)
            Assert.Contains("Date Work Code Description Hours Rate Amount", dateFull)
            Assert.DoesNotContain(datePartial.Concat(dateFull), Function(l) l.Contains("Ann Able") OrElse l.Contains("Bob Baker"))
        Finally
            printStaff(1)
        End Try
    End Sub

    <Fact>
    Public Sub FinanceChargesAndDebitMemosCountInThePreviousBalanceAsInTheStatementsBalanceForward()
        ' A 20.00 finance charge (type 4) and a 15.00 debit memo (type 5) for Cedar before invoice 1010 (04/14/2024); removed after.
        Dim payment = Sub(sql As String, type As Integer, amount As Decimal)
                          Using conn As New Data.SqlClient.SqlConnection(LinqLayer.Utility.GetSQLConnectionString()), cmd As New Data.SqlClient.SqlCommand(sql, conn)
                              conn.Open()
                              cmd.Parameters.AddWithValue("@t", type)
                              cmd.Parameters.AddWithValue("@a", amount)
                              cmd.ExecuteNonQuery()
                          End Using
                      End Sub
        Const add = "INSERT INTO tblPayment (fldPaymentContactID, fldPaymentDate, fldPaymentAmount, fldPaymentTypeID) VALUES (3, '2024-04-01', @a, @t)"
        Const remove = "DELETE FROM tblPayment WHERE fldPaymentContactID = 3 AND fldPaymentTypeID = @t AND fldPaymentAmount = @a"
        payment(add, 4, 20D)
        payment(add, 5, 15D)
        Try
            Dim billingDetail = InvoicePdf(3, 1010)
            Assert.Contains("Previous Balance 35.00", billingDetail)
            Assert.Contains("04/13/2024 Balance Forward 35.00 0.00", billingDetail)
        Finally
            payment(remove, 4, 20D)
            payment(remove, 5, 15D)
        End Try
    End Sub

    <Fact>
    Public Sub BillingStatementsLeaveOutContactsInvoicedWithinTheDays()
        ' May 2024's statements without the contacts invoiced in the 46 days to May 31: Acme (04/17) and Birch (04/16) go, Cedar (04/14) stays.
        Dim rows = LinqLayer.ScalarConnection.DTable(getBillingStatementsQuery(BillinStatementType.WithInvoiceWithinNDays, "46", "", "", New Date(2024, 5, 1), New Date(2024, 5, 31), True, "Print As", "", True, "")).Rows.Cast(Of Data.DataRow)().Select(Function(r) CStr(r("fldCompanyName"))).ToList()
        Assert.Contains("Cedar Family Trust", rows)
        Assert.DoesNotContain("Acme Tax LLC", rows)
        Assert.DoesNotContain("Birch & Co", rows)
    End Sub

    <Fact>
    Public Sub CustomFieldReportsListTheContactsValuesAndEachValuesShare()
        Dim listing = Lines(db.Export(LoadCustomFieldCompanyListingReport(0, "", 0, "", 0, "", "", "", "Sample Company", "1", "", "Referral", "", "", "", ""), "listing"))
        Assert.Contains("Acme Tax Llc 555-0110 Web", listing)
        ' A former (not current) contact with Birch's value counts in neither the value's count nor the total; removed after.
        Dim former = Sub(sql As String)
                         Using conn As New Data.SqlClient.SqlConnection(LinqLayer.Utility.GetSQLConnectionString()), cmd As New Data.SqlClient.SqlCommand(sql, conn)
                             conn.Open()
                             cmd.ExecuteNonQuery()
                         End Using
                     End Sub
        former("INSERT INTO tblContacts (fldCompanyID, fldCurrent, fldCompanyName, fldCustom1) VALUES (0, 0, 'Elm Former Client', 'Referral')")
        Try
            Dim percentage = Lines(db.Export(LoadCustomFieldPercentageReport("Sample Company", "1", "", "fldCustom1", "Detail"), "percentage"))
            Assert.Contains("Birch & Co Referral 1 50.00%", percentage)
            Assert.Contains("Contacts with a value 2", percentage)
        Finally
            former("DELETE FROM tblContacts WHERE fldCompanyName = 'Elm Former Client'")
        End Try
    End Sub
End Class
