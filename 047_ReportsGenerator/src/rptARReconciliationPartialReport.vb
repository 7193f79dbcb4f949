Public Class rptARReconciliationPartialReport
    Inherits LayoutReport
End Class
