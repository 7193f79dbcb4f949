Imports System.Data.SqlClient

' Tables and rows read with SqlClient for 047 ReportsGenerator's report queries.
Partial Public NotInheritable Class ScalarConnection
    ''' <summary>
    ''' Fills the table with the first result set of the batch (columns the table lacks are added) and returns it.
    ''' The batch may declare variables and fill table variables before its SELECT.
    ''' </summary>
    Public Shared Function DTable(sql As String, table As DataTable, ParamArray parameters As SqlParameter()) As DataTable
        Using conn As New SqlConnection(Utility.GetSQLConnectionString())
            Using cmd As New SqlCommand(sql, conn)
                cmd.Parameters.AddRange(parameters)
                Using adapter As New SqlDataAdapter(cmd)
                    adapter.Fill(table)
                End Using
                cmd.Parameters.Clear()
            End Using
        End Using
        Return table
    End Function

    ''' <summary>A new table holding the first result set of the batch.</summary>
    Public Shared Function DTable(sql As String, ParamArray parameters As SqlParameter()) As DataTable
        Return DTable(sql, New DataTable(), parameters)
    End Function

    ''' <summary>The first row of the batch's first result set, or Nothing when it has no rows.</summary>
    Public Shared Function DRow(sql As String, ParamArray parameters As SqlParameter()) As DataRow
        Dim table = DTable(sql, parameters)
        Return If(table.Rows.Count > 0, table.Rows(0), Nothing)
    End Function
End Class
