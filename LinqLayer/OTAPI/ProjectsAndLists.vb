Imports System.Data.SqlClient

' The project and project assignment columns and members that 048 OTAPI.Module reads (DDL in Schema/otapi.sql).
' An assignment (tblProjectStatus, a step of a project given to a staff member) is tied to its projects through
' tblProjectStatusRelations.
Partial Public Class tblProject
    Private _tblContact As EntityRef(Of tblContact)

    <Column(DbType:="Bit NOT NULL")>
    Public Property fldProjectCompleted As Boolean
    <Column(DbType:="DateTime NULL")>
    Public Property fldProjectCompleteDate As DateTime?
    <Column(DbType:="DateTime NULL")>
    Public Property fldCreatedDate As DateTime?
    <Column(DbType:="DateTime NULL")>
    Public Property fldModifiedDate As DateTime?

    <Association(Name:="tblContact_tblProject", Storage:="_tblContact", ThisKey:="fldProjectContactID", OtherKey:="fldContactID", IsForeignKey:=True)>
    Public Property tblContact As tblContact
        Get
            Return _tblContact.Entity
        End Get
        Set(value As tblContact)
            _tblContact.Entity = value
        End Set
    End Property

    ''' <summary>The project's description (valTblProjectDescriptions), or Nothing.</summary>
    Public ReadOnly Property ProjectDescription As String
        Get
            If fldProjectDescriptionID Is Nothing Then Return Nothing
            Dim row = ScalarConnection.DRow("SELECT fldProjectDesc FROM valTblProjectDescriptions WHERE fldProjectDescriptionID = @id",
                                            New SqlParameter("@id", fldProjectDescriptionID.Value))
            Return If(row Is Nothing, Nothing, CStr(Utility.nz(row(0))))
        End Get
    End Property
End Class

Partial Public Class tblProjectStatus
    Private _tblProject As EntityRef(Of tblProject)

    <Column(DbType:="Int NULL")>
    Public Property fldStatusDescriptionID As Integer?
    <Column(DbType:="DateTime NULL")>
    Public Property fldCreatedDate As DateTime?
    <Column(DbType:="DateTime NULL")>
    Public Property ModifiedDate As DateTime?

    <Association(Name:="tblProject_tblProjectStatus", Storage:="_tblProject", ThisKey:="fldProjectID", OtherKey:="fldProjectID", IsForeignKey:=True)>
    Public Property tblProject As tblProject
        Get
            Return _tblProject.Entity
        End Get
        Set(value As tblProject)
            _tblProject.Entity = value
        End Set
    End Property

    ''' <summary>The step's description (valTblProjectStatus), or Nothing.</summary>
    Public ReadOnly Property StatusDescription As String
        Get
            If fldStatusDescriptionID Is Nothing Then Return Nothing
            Dim row = ScalarConnection.DRow("SELECT fldProjectStatusDesc FROM valTblProjectStatus WHERE fldProjectStatusID = @id",
                                            New SqlParameter("@id", fldStatusDescriptionID.Value))
            Return If(row Is Nothing, Nothing, CStr(Utility.nz(row(0))))
        End Get
    End Property
End Class

''' <summary>Row of dbo.tblProjectStatusRelations: a project assignment belongs to a project.</summary>
<Table(Name:="dbo.tblProjectStatusRelations")>
Partial Public Class tblProjectStatusRelation
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldProjectStatusRelationID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property fldProjectStatusID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property fldProjectID As Integer
End Class

Partial Public Class Project
    Public ReadOnly Property CreatedDate As DateTime
        Get
            Return If(Row.fldCreatedDate, DateTime.MinValue)
        End Get
    End Property
End Class

Partial Public Class ProjectAssignment
    Public ReadOnly Property CreatedDate As DateTime
        Get
            Return If(Row.fldCreatedDate, DateTime.MinValue)
        End Get
    End Property
End Class

Partial Public Class WorkCode
    Public ReadOnly Property CreatedDate As DateTime
        Get
            Return If(Row.fldCreatedDate, DateTime.MinValue)
        End Get
    End Property
End Class

' Work codes and the activity list as the mobile app reads them.
Partial Public Class valTblWorkCode
    <Column(DbType:="NVarChar(MAX) NULL", UpdateCheck:=UpdateCheck.Never)>
    Public Property fldWorkCodeLongDescription As String
    <Column(DbType:="NVarChar(20) NULL")>
    Public Property fldWorkCodeNumeric As String
    <Column(DbType:="DateTime NULL")>
    Public Property fldCreatedDate As DateTime?
    <Column(DbType:="DateTime NULL")>
    Public Property fldModifiedDate As DateTime?
End Class

Partial Public Class tblCurrentEvent
    <Column(DbType:="Int NULL")>
    Public Property fldContactID As Integer?
    <Column(DbType:="Int NULL")>
    Public Property fldEmployeeID As Integer?
    <Column(DbType:="DateTime NULL")>
    Public Property fldActivityListDate As DateTime?
    <Column(DbType:="Int NULL")>
    Public Property fldPriority As Integer?
    <Column(DbType:="Float NULL")>
    Public Property fldBudgetHours As Double?
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldCompleted As Boolean
End Class
