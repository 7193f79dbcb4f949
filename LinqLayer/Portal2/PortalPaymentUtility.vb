''' <summary>Payments made on the portal, as the desktop program imports them.</summary>
Partial Public NotInheritable Class PortalPaymentUtility
    Private Sub New()
    End Sub

    ''' <summary>A payment made on the portal, with its applications to invoices.</summary>
    Public Class PortalPayment
        Public Property Id As Integer
        Public Property InvoiceId As Integer
        ''' <summary>The payer: the invoice contact's tax entity.</summary>
        Public Property UserId As Integer
        Public Property Amount As Decimal
        Public Property Source As String
        Public Property Info As String
        Public Property CreatedAt As DateTime
        Public Property IsPortal2Payment As Boolean
        Public Property Applications As New List(Of PaymentInvoiceResponse)
    End Class

    ''' <summary>The part of a portal payment applied to one invoice (InvoiceId is the portal's invoice ID).</summary>
    Public Class PaymentInvoiceResponse
        Public Property Id As Integer
        Public Property PaymentId As Integer
        Public Property InvoiceId As Integer
        Public Property Amount As Decimal
    End Class

    ''' <summary>The local invoice with the Portal 2 invoice ID, or Nothing (only Portal 2 IDs are kept here).</summary>
    Public Shared Function GetInvoiceFromPortalID(isPortal2 As Boolean, portalID As Integer) As Invoice
        If Not isPortal2 Then Throw New NotSupportedException("Only Portal 2 invoice IDs are stored.")
        Using manager As New InvoiceManager(-1)
            Return manager.LoadQuery(Function(d) d.tblInvoices.Where(Function(x) x.fldPortal2ID = portalID)).FirstOrDefault()
        End Using
    End Function
End Class
