' The checklist items of calls, to-dos and project assignments that 051 AlroLor writes into and reads back from the
' bodies of Exchange tasks (DDL in Schema/alrolor.sql).
''' <summary>Row of dbo.tblCheckList: one item of the checklist of a call, a to-do or a project assignment.</summary>
<Table(Name:="dbo.tblCheckList")>
Partial Public Class tblCheckList
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldCheckListID As Integer
    ''' <summary>"Call", "ToDo" or "ProjectAssignment".</summary>
    <Column(DbType:="NVarChar(20) NOT NULL")>
    Public Property fldSourceType As String
    <Column(DbType:="Int NOT NULL")>
    Public Property fldSourceID As Integer
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldDescription As String
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldCompleted As Boolean
End Class

Partial Public Class PelriNorDataContext
    Public ReadOnly Property tblCheckLists As Table(Of tblCheckList)
        Get
            Return GetTable(Of tblCheckList)()
        End Get
    End Property
End Class

Partial Public Class CheckList
    Inherits BusinessObject(Of tblCheckList)

    Public Sub New(row As tblCheckList)
        MyBase.New(row)
    End Sub

    Public Property Description As String
        Get
            Return Row.fldDescription
        End Get
        Set(value As String)
            Row.fldDescription = value
        End Set
    End Property

    Public Property Completed As Boolean
        Get
            Return Row.fldCompleted
        End Get
        Set(value As Boolean)
            Row.fldCompleted = value
        End Set
    End Property
End Class

''' <summary>The checklist of one call, to-do or project assignment.</summary>
Partial Public Class CheckListManager
    Inherits ManagerBase(Of CheckList, tblCheckList)

    Private ReadOnly sourceType As String
    Private ReadOnly sourceID As Integer

    ''' <summary>An empty checklist (a copy of one is filled item by item).</summary>
    Public Sub New()
    End Sub

    Public Sub New(sourceType As String, sourceID As Integer)
        Me.sourceType = sourceType
        Me.sourceID = sourceID
        For Each row In db.tblCheckLists.Where(Function(x) x.fldSourceType = sourceType AndAlso x.fldSourceID = sourceID).OrderBy(Function(x) x.fldCheckListID).ToList()
            Add(Wrap(row))
        Next
    End Sub

    Public Overrides Function AddNew() As CheckList
        Dim item = MyBase.AddNew()
        item.Row.fldSourceType = sourceType
        item.Row.fldSourceID = sourceID
        Return item
    End Function

    Protected Overrides Function Wrap(row As tblCheckList) As CheckList
        Return New CheckList(row)
    End Function
End Class
