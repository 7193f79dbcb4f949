' cytelor (052/054): card payment methods (APX).
''' <summary>Row of dbo.tblAPXPayment: a stored card payment method (APX) of a payer.</summary>
<Table(Name:="dbo.tblAPXPayment")>
Partial Public Class tblAPXPayment
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property ID As Integer
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property PaymentMethodID As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property PaymentType As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property FourDigitNum As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property ExpirationDate As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property AccountName As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property PayerID As String
    <Column(DbType:="Int NOT NULL")>
    Public Property PortalID As Integer
End Class

''' <summary>A card payment method of a payer (tblAPXPayment); PortalID 0 = not on the portal yet, -1 = deleted there.</summary>
Partial Public Class APXPaymentInfo
    Inherits BusinessObject(Of tblAPXPayment)

    Public Sub New(row As tblAPXPayment)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property ID As Integer
        Get
            Return Row.ID
        End Get
    End Property
    Public Property PaymentMethodID As String
        Get
            Return Row.PaymentMethodID
        End Get
        Set(value As String)
            Row.PaymentMethodID = value
        End Set
    End Property
    Public Property PaymentType As String
        Get
            Return Row.PaymentType
        End Get
        Set(value As String)
            Row.PaymentType = value
        End Set
    End Property
    Public Property FourDigitNum As String
        Get
            Return Row.FourDigitNum
        End Get
        Set(value As String)
            Row.FourDigitNum = value
        End Set
    End Property
    Public Property ExpirationDate As String
        Get
            Return Row.ExpirationDate
        End Get
        Set(value As String)
            Row.ExpirationDate = value
        End Set
    End Property
    Public Property AccountName As String
        Get
            Return Row.AccountName
        End Get
        Set(value As String)
            Row.AccountName = value
        End Set
    End Property
    Public Property PayerID As String
        Get
            Return Row.PayerID
        End Get
        Set(value As String)
            Row.PayerID = value
        End Set
    End Property
    Public Property PortalID As Integer
        Get
            Return Row.PortalID
        End Get
        Set(value As Integer)
            Row.PortalID = value
        End Set
    End Property
End Class

Partial Public Class APXPaymentInfoManager
    Inherits ManagerBase(Of APXPaymentInfo, tblAPXPayment)
    Implements IManagerObject(Of APXPaymentInfo)

    Public Sub New()
    End Sub

    Public Sub New(paymentMethodID As Guid)
        Dim id = paymentMethodID.ToString()
        LoadQuery(Function(d) d.tblAPXPayments.Where(Function(x) x.PaymentMethodID = id))
    End Sub

    Protected Overrides Function Wrap(row As tblAPXPayment) As APXPaymentInfo
        Return New APXPaymentInfo(row)
    End Function
End Class

Partial Public Class Contact
    ''' <summary>The payer's card methods not yet on the portal.</summary>
    Public Function GetUnsyncedAPXPaymentMethods() As List(Of APXPaymentInfo)
        Return GetAPXPaymentMethods().Where(Function(x) x.PortalID = 0).ToList()
    End Function

    Public Function GetAPXPaymentMethods() As List(Of APXPaymentInfo)
        Dim payer = APXPayerID
        Using m As New APXPaymentInfoManager()
            Return m.LoadQuery(Function(d) d.tblAPXPayments.Where(Function(x) x.PayerID = payer)).ToList()
        End Using
    End Function

    Public Sub UpdateAPXPaymentMethodPortalID(payerID As String, paymentMethodID As String, portalID As Integer)
        Using m As New APXPaymentInfoManager()
            For Each method In m.LoadQuery(Function(d) d.tblAPXPayments.Where(Function(x) x.PayerID = payerID AndAlso x.PaymentMethodID = paymentMethodID))
                method.PortalID = portalID
            Next
            m.Save()
        End Using
    End Sub
End Class

Partial Public Class PelriNorDataContext
    Public ReadOnly Property tblAPXPayments As Table(Of tblAPXPayment)
        Get
            Return GetTable(Of tblAPXPayment)()
        End Get
    End Property
End Class
