''' <summary>Report data (summary, partial, full), filled by the report's query.</summary>
Partial Public Class dsWIPReconciliation
    Inherits DataSet

    Public ReadOnly Property summary As DataTable = New DataTable("summary")
    Public ReadOnly Property _partial As DataTable = New DataTable("partial")
    Public ReadOnly Property full As DataTable = New DataTable("full")

    Public Sub New()
        Tables.Add(summary)
        Tables.Add(_partial)
        Tables.Add(full)
    End Sub
End Class
