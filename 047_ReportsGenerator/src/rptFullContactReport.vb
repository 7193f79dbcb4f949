Public Class rptFullContactReport
    Inherits LayoutReport
End Class
