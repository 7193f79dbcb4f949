''' <summary>Report data (PTODetails), filled by the report's query.</summary>
Partial Public Class rptTimeCardAllStaffPTODS
    Inherits DataSet

    Public ReadOnly Property PTODetails As DataTable = New DataTable("PTODetails")

    Public Sub New()
        Tables.Add(PTODetails)
    End Sub
End Class
