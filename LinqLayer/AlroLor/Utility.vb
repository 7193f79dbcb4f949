' Members of Utility that 051 AlroLor calls.
Partial Public NotInheritable Class Utility
    ''' <summary>Where a contact an employee picked for the mail import's lists comes from.</summary>
    Public Enum OMXContactSource
        Main
        Alt
        Dependent
    End Enum

    ''' <summary>A date as a datetime column keeps it: one before SQL Server's first date (no date) is NULL.</summary>
    Public Shared Function DbDate(value As DateTime) As DateTime?
        Return If(value < New DateTime(1753, 1, 1), CType(Nothing, DateTime?), value)
    End Function

    ''' <summary>The rows a query returns (given SQL of the callers; ScalarConnection runs it).</summary>
    Public Shared Function DTable(sql As String) As System.Data.DataTable
        Return ScalarConnection.DTable(sql)
    End Function
End Class
