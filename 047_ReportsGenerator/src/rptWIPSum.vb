''' <summary>Report data (timecards), filled by the report's query.</summary>
Partial Public Class rptWIPSum
    Inherits DataSet

    Public ReadOnly Property timecards As DataTable = New DataTable("timecards")

    Public Sub New()
        Tables.Add(timecards)
    End Sub
End Class
