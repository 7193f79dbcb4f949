''' <summary>Report data (Checklist), filled by the report's query.</summary>
Partial Public Class dsChecklist
    Inherits DataSet

    Public ReadOnly Property Checklist As DataTable = New DataTable("Checklist")

    Public Sub New()
        Tables.Add(Checklist)
    End Sub
End Class
