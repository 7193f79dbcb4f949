''' <summary>Report data (Profession), filled by the report's query.</summary>
Partial Public Class dsProfession
    Inherits DataSet

    Public ReadOnly Property Profession As DataTable = New DataTable("Profession")

    Public Sub New()
        Tables.Add(Profession)
    End Sub
End Class
