Public Class rptTimeSheetMultiStaff
    Inherits LayoutReport
End Class
