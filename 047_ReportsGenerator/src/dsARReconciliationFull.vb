''' <summary>Report data (data), filled by the report's query.</summary>
Partial Public Class dsARReconciliationFull
    Inherits DataSet

    Public ReadOnly Property data As DataTable = New DataTable("data")

    Public Sub New()
        Tables.Add(data)
    End Sub
End Class
