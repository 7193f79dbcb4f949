Public Class rptTimeSheetSummary
    Inherits LayoutReport
End Class
