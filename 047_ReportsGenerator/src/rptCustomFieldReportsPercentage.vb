Public Class rptCustomFieldReportsPercentage
    Inherits LayoutReport
End Class
