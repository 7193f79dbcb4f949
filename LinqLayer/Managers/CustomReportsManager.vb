''' <summary>Saved custom reports.</summary>
Partial Public Class CustomReportsManager
    Inherits ManagerBase(Of CustomReports, ReportsCustom)

    ''' <summary>Created empty; LoadQuery and AddNew fill it.</summary>
    Public Sub New()
    End Sub

    Protected Overrides Function Wrap(row As ReportsCustom) As CustomReports
        Return New CustomReports(row)
    End Function
End Class
