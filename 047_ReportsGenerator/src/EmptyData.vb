''' <summary>Report data (Table1), filled by the report's query.</summary>
Partial Public Class EmptyData
    Inherits DataSet

    Public ReadOnly Property Table1 As DataTable = New DataTable("Table1")

    Public Sub New()
        Tables.Add(Table1)
    End Sub
End Class
