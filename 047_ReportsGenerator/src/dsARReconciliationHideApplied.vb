''' <summary>Report data (summary), filled by the report's query.</summary>
Partial Public Class dsARReconciliationHideApplied
    Inherits DataSet

    Public ReadOnly Property summary As DataTable = New DataTable("summary")

    Public Sub New()
        Tables.Add(summary)
    End Sub
End Class
