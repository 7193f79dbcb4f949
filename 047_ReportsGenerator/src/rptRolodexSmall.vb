Public Class rptRolodexSmall
    Inherits LayoutReport
End Class
