Imports ReportsGenerator
Imports ReportsGenerator.ReportGenerator

''' <summary>AR aging by transaction against the summary (issue 45): the rows the summary ages are the rows it lists.</summary>
<Collection("Reports")>
Public Class ArAgingTransactionTests
    Private ReadOnly db As ReportsDatabase
    Private ReadOnly q1End As New Date(2024, 3, 31)

    Public Sub New(db As ReportsDatabase)
        Me.db = db
    End Sub

    <Fact>
    Public Sub BillingAgingByTransactionListsFinanceChargesDebitMemosAndPaymentsAppliedToLaterInvoices()
        ' Birch & Co: a 15.00 finance charge of Feb 15 (over 30); Acme: a 25.00 debit memo of Jan 20 (over 60); Cedar Family
        ' Trust: a 200.00 retainer of Mar 30 applied to its invoice of Apr 5, so still unapplied on Mar 31. Taken out again after.
        Dim rows = "INSERT INTO tblPayment (fldPaymentContactID, fldPaymentDate, fldPaymentAmount, fldPaymentReference, fldPaymentTypeID) VALUES (2, '2024-02-15', 15, 'Late fee', 4), (1, '2024-01-20', 25, 'Filing fee', 5), (3, '2024-03-30', 200, 'Check 3301', 1); " &
            "INSERT INTO tblInvoice (fldContactID, fldInvoiceContactID, fldInvoiceNumber, fldInvoiceDate, fldInvoiceAmount, fldInvoiceTypeNewID, fldInvoiceStatusID) VALUES (3, 3, 1004, '2024-04-05', 200, 1, 2); " &
            "INSERT INTO tblPaymentInvoice (fldPIPaymentID, fldPIInvoiceID, fldPIAmount) SELECT p.fldPaymentID, i.fldInvoiceID, 200 FROM tblPayment p, tblInvoice i WHERE p.fldPaymentReference = 'Check 3301' AND i.fldInvoiceNumber = 1004"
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
            Finally
                Using cmd As New Data.SqlClient.SqlCommand("DELETE FROM tblPaymentInvoice WHERE fldPIInvoiceID IN (SELECT fldInvoiceID FROM tblInvoice WHERE fldInvoiceNumber = 1004); " &
                        "DELETE FROM tblInvoice WHERE fldInvoiceNumber = 1004; DELETE FROM tblPayment WHERE fldPaymentReference IN ('Late fee', 'Filing fee', 'Check 3301')", conn)
                    cmd.ExecuteNonQuery()
                End Using
            End Try
        End Using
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
