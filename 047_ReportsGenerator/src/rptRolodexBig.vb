Public Class rptRolodexBig
    Inherits LayoutReport
End Class
