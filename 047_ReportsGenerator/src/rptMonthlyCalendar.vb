Public Class rptMonthlyCalendar
    Inherits LayoutReport
End Class
