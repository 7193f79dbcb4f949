' The invoice fields that 037 Portal2 sends to Portal 2, and the invoice's ID there (DDL in Schema/portal2.sql).
Partial Public Class tblInvoice
    <Column(DbType:="Int NULL")>
    Public Property fldPortal2ID As Integer?
    <Column(DbType:="NVarChar(500) NULL")>
    Public Property fldAPXPayNowLink As String
    <Column(DbType:="DateTime NULL")>
    Public Property fldPayNowExpiryDate As DateTime?
End Class

Partial Public Class Invoice
    ''' <summary>The invoice's ID on Portal 2; 0 until it has been created there.</summary>
    Public Property Portal2ID As Integer
        Get
            Return If(Row.fldPortal2ID, 0)
        End Get
        Set(value As Integer)
            Row.fldPortal2ID = value
        End Set
    End Property

    Public ReadOnly Property Invoice_Total As Decimal
        Get
            Return If(Row.fldInvoiceAmount, 0D)
        End Get
    End Property

    ''' <summary>The total less the payments applied to the invoice.</summary>
    Public ReadOnly Property Balance As Decimal
        Get
            Using db As New PelriNorDataContext(Utility.GetSQLConnectionString())
                Dim id = InvoiceID
                Return Invoice_Total - If(db.tblPaymentInvoices.Where(Function(x) x.fldPIInvoiceID = id).Sum(Function(x) x.fldPIAmount), 0D)
            End Using
        End Get
    End Property

    Public ReadOnly Property APXPayNowLink As String
        Get
            Return If(Row.fldAPXPayNowLink, "")
        End Get
    End Property

    Public ReadOnly Property PayNowExpiryDate As Date
        Get
            Return If(Row.fldPayNowExpiryDate, Date.MinValue)
        End Get
    End Property

    ''' <summary>Writes the invoice's columns to its row in the database.</summary>
    Public Sub Save()
        Using db As New PelriNorDataContext(Utility.GetSQLConnectionString())
            Dim id = InvoiceID
            Dim stored As Object = db.tblInvoices.Single(Function(x) x.fldInvoiceID = id)
            For Each member In db.Mapping.GetMetaType(GetType(tblInvoice)).PersistentDataMembers.Where(Function(m) Not m.IsPrimaryKey)
                member.MemberAccessor.SetBoxedValue(stored, member.MemberAccessor.GetBoxedValue(Row))
            Next
            db.SubmitChanges()
        End Using
    End Sub
End Class

Partial Public Class InvoiceManager
    ''' <summary>The contact's invoice with the ID.</summary>
    Public Sub New(contactID As Integer, invoiceID As Integer)
        LoadQuery(Function(d) d.tblInvoices.Where(Function(x) x.fldContactID = contactID AndAlso x.fldInvoiceID = invoiceID))
    End Sub
End Class
