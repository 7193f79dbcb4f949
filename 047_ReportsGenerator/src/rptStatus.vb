Public Class rptStatus
    Inherits LayoutReport
End Class
