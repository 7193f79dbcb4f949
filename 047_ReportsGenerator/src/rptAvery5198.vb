Public Class rptAvery5198
    Inherits LayoutReport
End Class
