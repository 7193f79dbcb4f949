''' <summary>A payment of a contact.</summary>
Partial Public Class Payment
    Inherits BusinessObject(Of tblPayment)

    Public Sub New(row As tblPayment)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property PaymentTable As tblPayment
        Get
            Return Row
        End Get
    End Property

    Public ReadOnly Property PaymentID As Integer
        Get
            Return Row.fldPaymentID
        End Get
    End Property
End Class
