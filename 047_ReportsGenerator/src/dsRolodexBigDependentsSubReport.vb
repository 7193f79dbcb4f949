''' <summary>Report data (tblFamilyInfo), filled by the report's query.</summary>
Partial Public Class dsRolodexBigDependentsSubReport
    Inherits DataSet

    Public ReadOnly Property tblFamilyInfo As DataTable = New DataTable("tblFamilyInfo")

    Public Sub New()
        Tables.Add(tblFamilyInfo)
    End Sub
End Class
