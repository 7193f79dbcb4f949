Imports System.Data.SqlClient

' Contact settings that 047 ReportsGenerator's invoices read, straight from their columns.
Partial Public Class Contact
    Private Function Value(column As String) As Object
        Dim row = ScalarConnection.DRow("SELECT " & column & " FROM tblContacts WHERE fldContactID = @id", New SqlParameter("@id", ContactID))
        Return If(row Is Nothing, Nothing, Utility.nz(row(0)))
    End Function

    Public ReadOnly Property CompanyID As Integer
        Get
            Return Row.fldCompanyID
        End Get
    End Property

    Public Property Country As String
        Get
            Return If(Row.fldCountry, "")
        End Get
        Set(value As String)
            Row.fldCountry = value
        End Set
    End Property

    ''' <summary>1: the company's settings decide which reports go with an invoice; otherwise the contact's own.</summary>
    Public ReadOnly Property IncludeInvoiceReportsSource As Integer
        Get
            Return CInt(If(Value("fldIncludeInvoiceReportsSource"), 1))
        End Get
    End Property

    Public ReadOnly Property IncludeStatementOnInvoice As Boolean
        Get
            Return CBool(If(Value("fldIncludeStatementOnInvoice"), False))
        End Get
    End Property

    Public ReadOnly Property IncludeWipReportOnInvoice As Boolean
        Get
            Return CBool(If(Value("fldIncludeWipReportOnInvoice"), False))
        End Get
    End Property
End Class

Partial Public Class ContactManager
    ''' <summary>The contact with the ID, or Nothing.</summary>
    Public Function [Get](contactID As Integer) As Contact
        Return LoadQuery(Function(d) d.tblContacts.Where(Function(x) x.fldContactID = contactID)).FirstOrDefault()
    End Function
End Class
