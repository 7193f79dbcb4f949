''' <summary>Row of dbo.tblDocuments.</summary>
<Table(Name:="dbo.tblDocuments")>
Partial Public Class tblDocument
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldDocumentID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property fldDocumentCompanyID As Integer
    <Column(DbType:="DateTime NULL")>
    Public Property fldDocumentDate As DateTime?
    <Column(DbType:="Int NULL")>
    Public Property fldDocumentStaffID As Integer?
    <Column(DbType:="NVarChar(1000) NULL")>
    Public Property fldDocumentPath As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldDocumentNote As String
    <Column(DbType:="Int NULL")>
    Public Property fldDocumentProjectID As Integer?
    <Column(DbType:="NVarChar(100) NULL")>
    Public Property fldDocumentFileType As String
    <Column(DbType:="Int NULL")>
    Public Property fldDocumentFileTypeID As Integer?
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldDocumentFileName As String
    <Column(DbType:="NVarChar(20) NULL")>
    Public Property fldDocumentFileExtension As String
    <Column(DbType:="NVarChar(1000) NULL")>
    Public Property fldDocumentScanPath As String
    <Column(DbType:="Int NULL")>
    Public Property fldDocumentYear As Integer?
    <Column(DbType:="DateTime NULL")>
    Public Property fldDocumentModifiedDate As DateTime?
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldDocumentHasAttachment As Boolean
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldDocumentPrivate As Boolean
    <Column(DbType:="DateTime NULL")>
    Public Property fldDocumentArchiveDate As DateTime?
End Class
