Imports ReportsGenerator.ReportGenerator

''' <summary>WIP reconciliation (issues 44 and 45): every column prints, and each row adds up with Billed at what the invoices billed.</summary>
<Collection("Reports")>
Public Class WipReconciliationTests
    Private ReadOnly db As ReportsDatabase
    Private ReadOnly q1Begin As New Date(2024, 1, 1)
    Private ReadOnly q1End As New Date(2024, 3, 31)
    Private ReadOnly labels As String() = {"Beginning", "New Time", "Billed", "Adjustments", "Ending"}

    Public Sub New(db As ReportsDatabase)
        Me.db = db
    End Sub

    <Fact>
    Public Sub SummaryPrintsEveryColumnUnderItsHeadingWithAndWithoutExpenses()
        ' Acme: the 01/10 card (450.00) billed at 500.00 on invoice 1001, Bob's 03/05 card (950.00 and 25.00 mail) and Cedar's 03/07 card (300.00).
        For Each expenses In {True, False}
            Dim lines = PdfLines(db.Export(LoadWIPReconciliationSummaryDetail("", "", "", 0, "", q1Begin, q1End, True, expenses, "Sample Company", "1", "", "", All, All), "wiprecsummary"))
            Assert.Contains(lines, Function(l) l.SequenceEqual({"Contact"}.Concat(labels)))
            Assert.Contains(lines, Function(l) l.SequenceEqual({"Acme Tax LLC", "0.00", If(expenses, "1,725.00", "1,700.00"), "500.00", "50.00", If(expenses, "1,275.00", "1,250.00")}))
            AssertRowsReconcile(lines, 1)
        Next
    End Sub

    <Fact>
    Public Sub PartialAndFullRowsAddUpWithWriteUpsAndWriteDowns()
        ' A written-down card: Ann's 03/21 for Birch & Co, worth 300.00, billed at 240.00 on an own invoice; taken out again after.
        Using conn As New Data.SqlClient.SqlConnection(LinqLayer.Utility.GetSQLConnectionString())
            conn.Open()
            Dim run = Function(sql As String, id As Integer)
                          Dim cmd As New Data.SqlClient.SqlCommand(sql, conn)
                          cmd.Parameters.AddWithValue("@id", id)
                          Return cmd.ExecuteScalar()
                      End Function
            Dim invoice = CInt(run("INSERT INTO tblInvoice (fldContactID, fldInvoiceContactID, fldInvoiceNumber, fldInvoiceDate, fldInvoiceAmount, fldInvoiceTypeNewID, fldInvoiceStatusID) VALUES (2, 2, 1099, '2024-03-22', 240, 1, 1); SELECT CAST(SCOPE_IDENTITY() AS int)", 0))
            Dim card = CInt(run("INSERT INTO tblTimeCard (fldTimeCardContactID, fldTimeCardEmployeeID, fldTimeCardDate, fldTimeCardWorkCodeID, fldTimeCardTotalTime, fldTimeCardBillableTime, fldTimeCardBillableRate, fldTimeCardInvoiceCodeID, fldTimeCardInvoiceID, fldTimeCardBilledAmount) " &
                                "VALUES (2, 1, '2024-03-21', 2, 2, 2, 150, 2, @id, 240); SELECT CAST(SCOPE_IDENTITY() AS int)", invoice))
            Try
                Dim byContact = PdfLines(db.Export(LoadWIPReconciliationPartial("Contact", "", "", "", 0, "", q1Begin, q1End, True, False, True, "Sample Company", "1", "", False, "", All, All, True), "wiprecpartial"))
                Assert.Contains(byContact, Function(l) l.SequenceEqual({"Bob Baker", "Birch & Co", "0.00", "700.00", "240.00", "-60.00", "400.00"}))
                AssertRowsReconcile(byContact, 2)
                Dim byCard = PdfLines(db.Export(LoadWIPReconciliationFull("Staff", "", "", "", 0, "", q1Begin, q1End, True, False, False, "Sample Company", "1", "", False, "", All, All, True), "wiprecfull"))
                Assert.Contains(byCard, Function(l) l.SequenceEqual({"Ann Able", "01/10/2024", "Acme Tax LLC", "Ann Able", "Tax Preparation", "0.00", "450.00", "500.00", "50.00", "0.00"}))
                Assert.Contains(byCard, Function(l) l.SequenceEqual({"Ann Able", "03/21/2024", "Birch & Co", "Ann Able", "Bookkeeping", "0.00", "300.00", "240.00", "-60.00", "0.00"}))
                AssertRowsReconcile(byCard, 5)
            Finally
                run("DELETE FROM tblTimeCard WHERE fldTimeCardID = @id", card)
                run("DELETE FROM tblInvoice WHERE fldInvoiceID = @id", invoice)
            End Try
        End Using
    End Sub

    ''' <summary>Each row (its figures start at column first): Beginning + New Time + Adjustments - Billed = Ending.</summary>
    Private Shared Sub AssertRowsReconcile(lines As List(Of List(Of String)), first As Integer)
        Dim rows = lines.Where(Function(l) l.Count = first + 5 AndAlso l.Skip(first).All(Function(x) IsNumeric(x))).ToList()
        Assert.NotEmpty(rows)
        For Each r In rows
            Assert.Equal(CDec(r(first + 4)), CDec(r(first)) + CDec(r(first + 1)) + CDec(r(first + 3)) - CDec(r(first + 2)))
        Next
    End Sub
End Class
