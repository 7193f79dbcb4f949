''' <summary>Row of dbo.tblContacts.</summary>
<Table(Name:="dbo.tblContacts")>
Partial Public Class tblContact
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldContactID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property fldCompanyID As Integer
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldCurrent As Boolean
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldFirstName As String
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldLastName As String
    <Column(DbType:="NVarChar(100) NULL")>
    Public Property fldCompanyName As String
End Class
