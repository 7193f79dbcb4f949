Public Class rptFullContactReportAltSub
    Inherits LayoutReport
End Class
