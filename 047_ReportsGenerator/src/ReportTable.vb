Imports System.Reflection

''' <summary>
''' A typed table of the report datasets: its rows are TRow, its columns come from the query that fills it.
''' </summary>
Public Class ReportTable(Of TRow As DataRow)
    Inherits TypedTableBase(Of TRow)

    Public Sub New(name As String)
        TableName = name
    End Sub

    Protected Overrides Function CreateInstance() As DataTable
        Return CType(Activator.CreateInstance(Me.GetType()), DataTable)
    End Function

    Protected Overrides Function GetRowType() As Type
        Return GetType(TRow)
    End Function

    Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
        Return CType(Activator.CreateInstance(GetType(TRow), BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic, Nothing, {builder}, Nothing), DataRow)
    End Function

    Default Public Overloads ReadOnly Property Item(index As Integer) As TRow
        Get
            Return CType(Rows(index), TRow)
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return Rows.Count
        End Get
    End Property
End Class
