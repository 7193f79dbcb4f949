''' <summary>Row of dbo.tblEmployees.</summary>
<Table(Name:="dbo.tblEmployees")>
Partial Public Class tblEmployee
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldEmployeeID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property fldCompanyID As Integer
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldFirstName As String
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldLastName As String
End Class
