Imports System.Globalization
Imports System.Data.SqlClient

''' <summary>
''' Accounts receivable aged by invoice date: each contact's open invoice balances as of a date, in buckets of days
''' past the invoice date. An invoice's balance is its amount less the payments applied to it up to that date;
''' unapplied payments, credit memos and discounts (retainers) count against the current bucket when asked for, and finance
''' charges and debit memos age from their date like invoices.
''' </summary>
Public Class Aging
    Public ReadOnly Property Aging0to30 As Decimal
    Public ReadOnly Property Aging31to60 As Decimal
    Public ReadOnly Property Aging61to90 As Decimal
    Public ReadOnly Property AgingOver90 As Decimal
    Public ReadOnly Property AgingTotal As Decimal

    ''' <summary>The contact's aging as of the date, retainers included.</summary>
    Public Sub New(contactID As Integer, asOf As Date)
        Dim row = ScalarConnection.DRow(GetSql(asOf, True, "@aging", " and b.ContactID = @contact") & " select * from @aging", New SqlParameter("@contact", contactID))
        If row Is Nothing Then Return
        Aging0to30 = CDec(row("p1"))
        Aging31to60 = CDec(row("p2"))
        Aging61to90 = CDec(row("p3"))
        AgingOver90 = CDec(row("p4"))
        AgingTotal = CDec(row("total"))
    End Sub

    ''' <summary>
    ''' T-SQL that declares the table variable tableName (fldContactID, p1 current to 30 days, p2 31-60, p3 61-90,
    ''' p4 over 90, p5 91-120, p6 121-180, p7 over 180, total) and fills it with one row per contact that has a balance
    ''' as of the date. The caller's batch reads the table variable after it; filter is more SQL ("and ...") on
    ''' b.ContactID, b.Days and b.Balance.
    ''' </summary>
    Public Shared Function GetSql(asOf As Date, includeRetainer As Boolean, tableName As String, filter As String) As String
        Dim d = "'" & asOf.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & "'"
        Dim bucket = Function(condition As String) "sum(case when " & condition & " then b.Balance else 0 end)"
        Return "declare " & tableName & " table (fldContactID int, p1 money, p2 money, p3 money, p4 money, p5 money, p6 money, p7 money, total money) " & vbCrLf &
            "insert into " & tableName & " (fldContactID, p1, p2, p3, p4, p5, p6, p7, total) " & vbCrLf &
            "select b.ContactID, " & bucket("b.Days <= 30") & ", " & bucket("b.Days between 31 and 60") & ", " &
            bucket("b.Days between 61 and 90") & ", " & bucket("b.Days > 90") & ", " & bucket("b.Days between 91 and 120") & ", " &
            bucket("b.Days between 121 and 180") & ", " & bucket("b.Days > 180") & ", sum(b.Balance) " & vbCrLf &
            "from ( select i.fldInvoiceContactID as ContactID, datediff(d, i.fldInvoiceDate, " & d & ") as Days, " &
            "isnull(i.fldInvoiceAmount, 0) - isnull((select sum(pi.fldPIAmount) from tblPaymentInvoice pi inner join tblPayment p on p.fldPaymentID = pi.fldPIPaymentID " &
            "where pi.fldPIInvoiceID = i.fldInvoiceID and p.fldPaymentDate <= " & d & "), 0) as Balance " &
            "from tblInvoice i where i.fldInvoiceDate <= " & d & " " & vbCrLf &
            "union all select p.fldPaymentContactID, 0, -(isnull(p.fldPaymentAmount, 0) - isnull((select sum(pi.fldPIAmount) from tblPaymentInvoice pi " &
            "inner join tblInvoice i on i.fldInvoiceID = pi.fldPIInvoiceID where pi.fldPIPaymentID = p.fldPaymentID and i.fldInvoiceDate <= " & d & "), 0)) " &
            "from tblPayment p where p.fldPaymentTypeID in (1, 2, 3) and p.fldPaymentDate <= " & d & " and " & If(includeRetainer, "1", "0") & " = 1 " & vbCrLf &
            "union all select p.fldPaymentContactID, datediff(d, p.fldPaymentDate, " & d & "), isnull(p.fldPaymentAmount, 0) " &
            "from tblPayment p where p.fldPaymentTypeID in (4, 5) and p.fldPaymentDate <= " & d & " ) b " & vbCrLf &
            "where 1 = 1 " & filter & " group by b.ContactID " & vbCrLf
    End Function
End Class
