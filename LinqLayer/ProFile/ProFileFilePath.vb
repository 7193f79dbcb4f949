' The ProFile folders of a company (dbo.tblProFileFilePaths, DDL in Schema/profile.sql): for each ProFile return type
' (T1, T2, T3) the year and folder that 008 ProFileStart exports to and imports from, and the contact entity types
' that export to it.
<Table(Name:="dbo.tblProFileFilePaths")>
Partial Public Class tblProFileFilePath
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldProFileFilePathID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property fldCompanyID As Integer
    <Column(DbType:="NVarChar(10) NOT NULL")>
    Public Property fldProFileTaxType As String
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldEntityDescription As String
    <Column(DbType:="Int NULL")>
    Public Property fldYear As Integer?
    <Column(DbType:="NVarChar(1000) NULL")>
    Public Property fldFileLocation As String
    ''' <summary>The entity type IDs (valTblEntityTypes) of this return type, comma separated.</summary>
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldEntityTypeIDs As String
End Class

Partial Public Class PelriNorDataContext
    Public ReadOnly Property tblProFileFilePaths As Table(Of tblProFileFilePath)
        Get
            Return GetTable(Of tblProFileFilePath)()
        End Get
    End Property
End Class

Public Class ProFileFilePath
    Inherits BusinessObject(Of tblProFileFilePath)

    Public Sub New(row As tblProFileFilePath)
        MyBase.New(row)
    End Sub

    ''' <summary>The ProFile return type: T1, T2 or T3.</summary>
    Public ReadOnly Property ProFileTaxType As String
        Get
            Return Row.fldProFileTaxType
        End Get
    End Property

    Public ReadOnly Property EntityDescription As String
        Get
            Return Row.fldEntityDescription
        End Get
    End Property

    Public ReadOnly Property Year As Integer
        Get
            Return If(Row.fldYear, 0)
        End Get
    End Property

    Public ReadOnly Property FileLocation As String
        Get
            Return If(Row.fldFileLocation, "")
        End Get
    End Property

    Public ReadOnly Property lstEntityIDs As List(Of Integer)
        Get
            Return If(Row.fldEntityTypeIDs, "").Split({","c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(x) CInt(x.Trim())).ToList()
        End Get
    End Property
End Class

''' <summary>The company's ProFile folders, in the order they were set up.</summary>
Public Class ProFileFilePathManager
    Inherits ManagerBase(Of ProFileFilePath, tblProFileFilePath)

    Public Sub New(companyID As Integer)
        LoadQuery(Function(d) d.tblProFileFilePaths.Where(Function(x) x.fldCompanyID = companyID), Function(q) q.OrderBy(Function(x) x.fldProFileFilePathID))
    End Sub

    Protected Overrides Function Wrap(row As tblProFileFilePath) As ProFileFilePath
        Return New ProFileFilePath(row)
    End Function
End Class

Partial Public Class MyCompany
    ''' <summary>Sets the year and folder of the company's ProFile return type (T1, T2, T3); Save writes them.</summary>
    Public Sub SetProFileFilePath(taxType As String, year As Integer, folder As String)
        Dim id = MyCompany1.CompanyID
        Dim row = db.tblProFileFilePaths.FirstOrDefault(Function(x) x.fldCompanyID = id AndAlso x.fldEntityDescription = taxType)
        If row Is Nothing Then Return
        row.fldYear = year
        row.fldFileLocation = folder
    End Sub
End Class
