Public Class rptARAgingSummary
    Inherits LayoutReport
End Class
