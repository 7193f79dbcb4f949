''' <summary>Report data (contactActivity), filled by the report's query.</summary>
Partial Public Class rptContactActivity
    Inherits DataSet

    Public ReadOnly Property contactActivity As DataTable = New DataTable("contactActivity")

    Public Sub New()
        Tables.Add(contactActivity)
    End Sub
End Class
