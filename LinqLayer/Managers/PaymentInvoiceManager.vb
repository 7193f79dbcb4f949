''' <summary>Payment applications to invoices.</summary>
Partial Public Class PaymentInvoiceManager
    Inherits ManagerBase(Of PaymentInvoice, tblPaymentInvoice)

    ''' <summary>Created empty; LoadQuery and AddNew fill it.</summary>
    Public Sub New(loadType As Models.Load_Type)
    End Sub

    Protected Overrides Function Wrap(row As tblPaymentInvoice) As PaymentInvoice
        Return New PaymentInvoice(row)
    End Function
End Class
