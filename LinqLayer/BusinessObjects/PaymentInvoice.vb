''' <summary>The part of a payment applied to one invoice.</summary>
Partial Public Class PaymentInvoice
    Inherits BusinessObject(Of tblPaymentInvoice)

    Public Sub New(row As tblPaymentInvoice)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property PaymentInvoiceTable As tblPaymentInvoice
        Get
            Return Row
        End Get
    End Property

    Public ReadOnly Property PaymentInvoiceID As Integer
        Get
            Return Row.fldPaymentInvoiceID
        End Get
    End Property
End Class
