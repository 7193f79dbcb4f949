''' <summary>A row of the report datasets' typed tables: typed access to the columns the query filled.</summary>
Public Class ReportRow
    Inherits DataRow

    Protected Friend Sub New(rb As DataRowBuilder)
        MyBase.New(rb)
    End Sub

    ''' <summary>The column's value as T; Nothing (the type's default) when it is null.</summary>
    Protected Function Value(Of T)(column As String) As T
        If IsNull(column) Then Return Nothing
        Return CType(Convert.ChangeType(Me(column), GetType(T), Globalization.CultureInfo.InvariantCulture), T)
    End Function
End Class
