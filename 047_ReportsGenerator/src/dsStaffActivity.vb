''' <summary>Staff activity data (activity), filled by the report's query.</summary>
Partial Public Class dsStaffActivity
    Inherits DataSet

    Public ReadOnly Property activity As activityDataTable = New activityDataTable()

    Public Sub New()
        Tables.Add(activity)
    End Sub

    Public Class activityDataTable
        Inherits ReportTable(Of activityRow)

        Public Sub New()
            MyBase.New("activity")
        End Sub

        Public Sub RemoveactivityRow(row As activityRow)
            Rows.Remove(row)
        End Sub
    End Class

    Public Class activityRow
        Inherits ReportRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
End Class
