''' <summary>Row of dbo.tblAltContacts.</summary>
<Table(Name:="dbo.tblAltContacts")>
Partial Public Class tblAltContact
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldAltContactID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property fldContactID As Integer
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldFirstName As String
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldLastName As String
End Class
