Imports System.Data.SqlClient

''' <summary>Shorthands for the data layer's queries, used unqualified across the report generator.</summary>
Public Module modGlobal
    Public Function DTable(sql As String, table As DataTable, ParamArray parameters As SqlParameter()) As DataTable
        Return LinqLayer.ScalarConnection.DTable(sql, table, parameters)
    End Function

    Public Function DTable(sql As String, ParamArray parameters As SqlParameter()) As DataTable
        Return LinqLayer.ScalarConnection.DTable(sql, parameters)
    End Function

    Public Function DLookup(field As String, table As String, Optional criteria As String = "") As Object
        Return LinqLayer.ScalarConnection.DLookup(field, table, criteria)
    End Function
End Module
