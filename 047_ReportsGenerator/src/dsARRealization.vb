''' <summary>Report data (ARRealization), filled by the report's query.</summary>
Partial Public Class dsARRealization
    Inherits DataSet

    Public ReadOnly Property ARRealization As DataTable = New DataTable("ARRealization")

    Public Sub New()
        Tables.Add(ARRealization)
    End Sub
End Class
