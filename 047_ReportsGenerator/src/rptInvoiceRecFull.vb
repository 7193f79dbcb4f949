Public Class rptInvoiceRecFull
    Inherits LayoutReport
End Class
