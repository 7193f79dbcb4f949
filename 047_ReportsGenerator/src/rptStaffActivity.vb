Public Class rptStaffActivity
    Inherits LayoutReport
End Class
