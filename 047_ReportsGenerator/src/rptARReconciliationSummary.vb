Public Class rptARReconciliationSummary
    Inherits LayoutReport
End Class
