''' <summary>Report data (AssignmentReportTable), filled by the report's query.</summary>
Partial Public Class rptAssignmentDS
    Inherits DataSet

    Public ReadOnly Property AssignmentReportTable As DataTable = New DataTable("AssignmentReportTable")

    Public Sub New()
        Tables.Add(AssignmentReportTable)
    End Sub
End Class
