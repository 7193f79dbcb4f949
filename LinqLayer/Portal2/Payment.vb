' Payments and their applications to invoices as 037 Portal2 syncs them with Portal 2 (DDL in Schema/portal2.sql).
Partial Public Class tblPayment
    <Column(DbType:="NVarChar(1000) NULL")>
    Public Property fldPortal2LinkIDs As String
End Class

Partial Public Class tblPaymentInvoice
    <Column(DbType:="DateTime NULL")>
    Public Property fldPIDate As DateTime?
    <Column(DbType:="Int NULL")>
    Public Property fldPortal2ID As Integer?
End Class

Partial Public Class Payment
    Public ReadOnly Property ContactID As Integer
        Get
            Return Row.fldPaymentContactID
        End Get
    End Property

    ''' <summary>The Portal 2 payment applications the payment was made from (comma-separated in fldPortal2LinkIDs).</summary>
    Public Property Portal2LinkIDs As IEnumerable(Of Integer)
        Get
            Return If(Row.fldPortal2LinkIDs, "").Split({","c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(x) CInt(x)).ToList()
        End Get
        Set(value As IEnumerable(Of Integer))
            Row.fldPortal2LinkIDs = String.Join(",", value)
        End Set
    End Property
End Class

Partial Public Class PaymentManager
    ''' <summary>All payments; read-only ones when isReadOnly is set (nothing can be saved).</summary>
    ' Through Select rather than the bare table: VB passes a bare table converted to IQueryable, which LINQ to SQL
    ' then reads as a single row.
    Public Sub New(isReadOnly As Boolean)
        db.ObjectTrackingEnabled = Not isReadOnly
        LoadQuery(Function(d) d.tblPayments.Select(Function(x) x))
    End Sub
End Class

Partial Public Class PaymentInvoice
    Public ReadOnly Property PIInvoiceID As Integer
        Get
            Return Row.fldPIInvoiceID
        End Get
    End Property

    Public ReadOnly Property PIAmount As Decimal
        Get
            Return If(Row.fldPIAmount, 0D)
        End Get
    End Property

    Public ReadOnly Property PIDate As Date
        Get
            Return If(Row.fldPIDate, Date.MinValue)
        End Get
    End Property

    ''' <summary>The payment application's ID on Portal 2; 0 until it has been created there.</summary>
    Public Property Portal2ID As Integer
        Get
            Return If(Row.fldPortal2ID, 0)
        End Get
        Set(value As Integer)
            Row.fldPortal2ID = value
        End Set
    End Property
End Class

Partial Public Class PaymentInvoiceManager
    Public Enum IDType
        PaymentID
    End Enum

    ''' <summary>All payment applications; read-only ones when isReadOnly is set (nothing can be saved).</summary>
    Public Sub New(isReadOnly As Boolean)
        db.ObjectTrackingEnabled = Not isReadOnly
        LoadQuery(Function(d) d.tblPaymentInvoices.Select(Function(x) x))
    End Sub

    ''' <summary>The applications of one payment.</summary>
    Public Sub New(id As Integer, idType As IDType, isReadOnly As Boolean)
        db.ObjectTrackingEnabled = Not isReadOnly
        LoadQuery(Function(d) d.tblPaymentInvoices.Where(Function(x) x.fldPIPaymentID = id))
    End Sub
End Class
