Public Class rptWIPFull
    Inherits LayoutReport
End Class
