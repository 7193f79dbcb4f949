''' <summary>Report data (tblAltContacts), filled by the report's query.</summary>
Partial Public Class dsRolodexBigAltContactSubReport
    Inherits DataSet

    Public ReadOnly Property tblAltContacts As DataTable = New DataTable("tblAltContacts")

    Public Sub New()
        Tables.Add(tblAltContacts)
    End Sub
End Class
