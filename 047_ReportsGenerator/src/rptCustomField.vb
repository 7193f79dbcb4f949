Public Class rptCustomField
    Inherits LayoutReport
End Class
