' The payment fields and payment types that 043 QuickBooksOnline sends to QuickBooks Online, and the QuickBooks
' Online id of a payment imported from there (DDL in Schema/quickbooks.sql; fldPaymentTypeID is 047's too).
Partial Public Class tblPayment
    <Column(DbType:="Int NOT NULL")>
    Public Property fldPaymentTypeID As Integer
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property QBOId As String
End Class

Partial Public Class tblPaymentInvoice
    ''' <summary>The invoice row the payment is applied to (read on each call).</summary>
    Public ReadOnly Property tblInvoice As tblInvoice
        Get
            Using db As New PelriNorDataContext(Utility.GetSQLConnectionString())
                Return db.tblInvoices.FirstOrDefault(Function(x) x.fldInvoiceID = fldPIInvoiceID)
            End Using
        End Get
    End Property
End Class

''' <summary>Row of dbo.valTblPaymentTypes.</summary>
<Table(Name:="dbo.valTblPaymentTypes")>
Partial Public Class valTblPaymentType
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldPaymentTypeID As Integer
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldPaymentTypeDesc As String
    <Column(DbType:="Bit NULL")>
    Public Property fldPaymentCreditCard As Boolean?
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property QBOId As String
End Class

Partial Public Class PelriNorDataContext
    Public ReadOnly Property valTblPaymentTypes As Table(Of valTblPaymentType)
        Get
            Return GetTable(Of valTblPaymentType)()
        End Get
    End Property
End Class

''' <summary>A payment type (check, cash, a credit card); QBOId is its payment method in QuickBooks Online.</summary>
Partial Public Class PaymentType
    Inherits BusinessObject(Of valTblPaymentType)

    Public Sub New(row As valTblPaymentType)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property PaymentTypeTable As valTblPaymentType
        Get
            Return Row
        End Get
    End Property

    Public ReadOnly Property PaymentTypeDesc As String
        Get
            Return Row.fldPaymentTypeDesc
        End Get
    End Property

    Public ReadOnly Property QBOId As String
        Get
            Return Row.QBOId
        End Get
    End Property
End Class

Partial Public Class Payment
    Public Property PaymentTypeID As Integer
        Get
            Return Row.fldPaymentTypeID
        End Get
        Set(value As Integer)
            Row.fldPaymentTypeID = value
        End Set
    End Property

    ''' <summary>The payment's type, or Nothing when there is no such type.</summary>
    Public ReadOnly Property PaymentTypeObject As PaymentType
        Get
            Using db As New PelriNorDataContext(Utility.GetSQLConnectionString())
                Dim id = PaymentTypeID
                Dim row = db.valTblPaymentTypes.FirstOrDefault(Function(x) x.fldPaymentTypeID = id)
                Return If(row Is Nothing, Nothing, New PaymentType(row))
            End Using
        End Get
    End Property

    Public ReadOnly Property ContactObject As Contact
        Get
            Return New ContactManager().Get(ContactID)
        End Get
    End Property

    Public ReadOnly Property ContactCompanyID As Integer
        Get
            Return Utility.GetContactCompanyID(ContactID)
        End Get
    End Property

    Public Property PaymentDate As DateTime
        Get
            Return If(Row.fldPaymentDate, DateTime.MinValue)
        End Get
        Set(value As DateTime)
            Row.fldPaymentDate = value
        End Set
    End Property

    ''' <summary>The check or credit card number the payment was made with.</summary>
    Public Property CheckCreditCardNumber As String
        Get
            Return Row.fldPaymentReference
        End Get
        Set(value As String)
            Row.fldPaymentReference = value
        End Set
    End Property

    Public Property Amount As Decimal
        Get
            Return If(Row.fldPaymentAmount, 0D)
        End Get
        Set(value As Decimal)
            Row.fldPaymentAmount = value
        End Set
    End Property
End Class

Partial Public NotInheritable Class Utility
    ''' <summary>Whether a payment imported from QuickBooks Online with this id is in the database.</summary>
    Public Shared Function PaymentExistsInOTP(qboId As String) As Boolean
        Using db As New PelriNorDataContext(GetSQLConnectionString())
            Return db.tblPayments.Any(Function(x) x.QBOId = qboId)
        End Using
    End Function
End Class
