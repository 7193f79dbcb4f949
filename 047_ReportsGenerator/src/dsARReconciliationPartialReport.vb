''' <summary>Report data (balances), filled by the report's query.</summary>
Partial Public Class dsARReconciliationPartialReport
    Inherits DataSet

    Public ReadOnly Property balances As DataTable = New DataTable("balances")

    Public Sub New()
        Tables.Add(balances)
    End Sub
End Class
