Imports System.Data.SqlClient
Imports System.Runtime.CompilerServices

' The lookup tables that 048 OTAPI.Module reads (created by Schema/reports.sql), and the contact's external
' identifier by its ID.
''' <summary>Row of dbo.valTblCountries.</summary>
<Table(Name:="dbo.valTblCountries")>
Partial Public Class valTblCountry
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldCountryID As Integer
    <Column(DbType:="NVarChar(100) NULL")>
    Public Property fldCountry As String
End Class

''' <summary>Row of dbo.valTblStates: a state or province, by its abbreviation.</summary>
<Table(Name:="dbo.valTblStates")>
Partial Public Class valTblState
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property StateID As Integer
    <Column(Name:="State/Province", DbType:="NVarChar(50) NULL")>
    Public Property State_Province As String
    <Column(DbType:="NVarChar(100) NULL")>
    Public Property fldStateName As String
End Class

Partial Public Class PelriNorDataContext
    Public ReadOnly Property valTblCountries As Table(Of valTblCountry)
        Get
            Return GetTable(Of valTblCountry)()
        End Get
    End Property

    Public ReadOnly Property valTblStates As Table(Of valTblState)
        Get
            Return GetTable(Of valTblState)()
        End Get
    End Property

    Public ReadOnly Property tblProjectStatusRelations As Table(Of tblProjectStatusRelation)
        Get
            Return GetTable(Of tblProjectStatusRelation)()
        End Get
    End Property
End Class

Partial Public NotInheritable Class Utility
    ''' <summary>The abbreviation of the state (valTblStates.[State/Province]), or Nothing.</summary>
    Public Shared Function StateAbbreviation(stateID As Integer?) As String
        If stateID Is Nothing Then Return Nothing
        Dim row = ScalarConnection.DRow("SELECT [State/Province] FROM valTblStates WHERE StateID = @id", New SqlParameter("@id", stateID.Value))
        Return If(row Is Nothing, Nothing, CStr(Utility.nz(row(0))))
    End Function
End Class

Public Module ExtensionMethods
    Public Enum ExtIDType
        CONTACT
    End Enum

    ''' <summary>The external identifier (the mobile app's key) of the record with this ID.</summary>
    <Extension()>
    Public Function GetContactExtID(id As Integer, type As ExtIDType) As Guid
        Dim row = ScalarConnection.DRow("SELECT fldExternalIdentifier FROM tblContacts WHERE fldContactID = @id", New SqlParameter("@id", id))
        Return If(row Is Nothing, Guid.Empty, CType(Utility.nz(row(0), Guid.Empty), Guid))
    End Function
End Module
