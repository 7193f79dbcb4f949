''' <summary>Report data (aging), filled by the report's query.</summary>
Partial Public Class dsARAgingPartial
    Inherits DataSet

    Public ReadOnly Property aging As DataTable = New DataTable("aging")

    Public Sub New()
        Tables.Add(aging)
    End Sub
End Class
