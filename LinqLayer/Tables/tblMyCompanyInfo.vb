''' <summary>Row of dbo.tblMyCompanyInfo.</summary>
<Table(Name:="dbo.tblMyCompanyInfo")>
Partial Public Class tblMyCompanyInfo
    <Column(DbType:="Int NOT NULL", IsPrimaryKey:=True)>
    Public Property fldCompanyID As Integer
    <Column(DbType:="NVarChar(100) NULL")>
    Public Property fldCompanyName As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldDocumentManageFoldersPath As String
End Class
