''' <summary>Row of dbo.tblEmailTemplates: a company's e-mail template; fldStandardTemplateID is its TemplateTypes value.</summary>
<Table(Name:="dbo.tblEmailTemplates")>
Partial Public Class tblEmailTemplate
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldEmailTemplateID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property fldCompanyID As Integer
    <Column(DbType:="Int NULL")>
    Public Property fldStandardTemplateID As Integer?
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldSubject As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldEmailFrom As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldEmailFromDisplay As String
    <Column(DbType:="NVarChar(MAX) NULL")>
    Public Property fldEmailBody As String
    <Column(DbType:="NVarChar(MAX) NULL")>
    Public Property fldEmailBodyHTML As String
    <Column(DbType:="NVarChar(MAX) NULL")>
    Public Property fldEmailClosing As String
    <Column(DbType:="NVarChar(MAX) NULL")>
    Public Property fldEmailClosingHTML As String
End Class
