Public Class rptContactList
    Inherits LayoutReport
End Class
