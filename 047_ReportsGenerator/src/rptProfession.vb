Public Class rptProfession
    Inherits LayoutReport
End Class
