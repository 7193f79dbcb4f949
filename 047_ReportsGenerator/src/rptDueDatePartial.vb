Public Class rptDueDatePartial
    Inherits LayoutReport
End Class
