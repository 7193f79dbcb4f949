Public Class rptWIPSummary
    Inherits LayoutReport
End Class
