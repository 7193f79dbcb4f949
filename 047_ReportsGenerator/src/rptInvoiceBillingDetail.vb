Public Class rptInvoiceBillingDetail
    Inherits LayoutReport
End Class
