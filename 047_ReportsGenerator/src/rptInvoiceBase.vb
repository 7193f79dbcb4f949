Public Class rptInvoiceBase
    Inherits LayoutReport
End Class
