Public Class rptWIPAgedSummary
    Inherits LayoutReport
End Class
