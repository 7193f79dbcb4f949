Imports System.Data.SqlClient

''' <summary>Single values read straight from the database with SqlClient.</summary>
Partial Public NotInheritable Class ScalarConnection
    Private Sub New()
    End Sub

    ''' <summary>
    ''' The first column of the first row of "SELECT field FROM table WHERE criteria" (no WHERE when criteria is
    ''' empty), or Nothing when no row matches. Field, table and criteria are SQL text.
    ''' </summary>
    Public Shared Function DLookup(field As String, table As String, Optional criteria As String = "") As Object
        Dim sql = "SELECT TOP 1 " & field & " FROM " & table
        If Not String.IsNullOrWhiteSpace(criteria) Then sql &= " WHERE " & criteria
        Using conn As New SqlConnection(Utility.GetSQLConnectionString())
            Using cmd As New SqlCommand(sql, conn)
                conn.Open()
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function
End Class
