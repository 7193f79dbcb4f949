''' <summary>Database lookups for the ProFile plug-in.</summary>
Public NotInheritable Class Utility
    Private Sub New()
    End Sub

    ''' <summary>retval when value is Nothing or DBNull, else value.</summary>
    Public Shared Function nz(value As Object, retval As Object) As Object
        Return LinqLayer.Utility.nz(value, retval)
    End Function

    ''' <summary>The first value of field in table where the criteria (SQL text) hold, or Nothing.</summary>
    Public Shared Function dLookup(field As String, table As String, criteria As String) As Object
        Return LinqLayer.ScalarConnection.DLookup(field, table, criteria)
    End Function
End Class
