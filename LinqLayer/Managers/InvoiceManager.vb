''' <summary>Invoices; a contact ID of -1 creates the manager empty.</summary>
Partial Public Class InvoiceManager
    Inherits ManagerBase(Of Invoice, tblInvoice)

    Public Sub New(contactID As Integer)
        If contactID <> -1 Then LoadQuery(Function(d) d.tblInvoices.Where(Function(x) x.fldContactID = contactID))
    End Sub

    Protected Overrides Function Wrap(row As tblInvoice) As Invoice
        Return New Invoice(row)
    End Function

    ''' <summary>Records a Pay Now payment of the invoice: the payment, its application to the invoice, and the link as paid.</summary>
    Public Sub PayNowCreatePayment(invoice As Invoice, payNowItem As PaymentStatusItemResponse, payNowHistory As APXPayNowHistoryResponse)
        Dim payment As New tblPayment With {
            .fldPaymentContactID = invoice.InvoiceTable.fldContactID,
            .fldPaymentDate = payNowItem.PaymentDate,
            .fldPaymentAmount = payNowItem.Amount,
            .fldPaymentReference = payNowItem.TransactionId}
        db.tblPayments.InsertOnSubmit(payment)
        db.SubmitChanges()
        db.tblPaymentInvoices.InsertOnSubmit(New tblPaymentInvoice With {
            .fldPIPaymentID = payment.fldPaymentID,
            .fldPIInvoiceID = invoice.InvoiceID,
            .fldPIAmount = payNowItem.Amount})
        invoice.InvoiceTable.fldAPXPayNowIsPaid = True
        db.SubmitChanges()
    End Sub
End Class
