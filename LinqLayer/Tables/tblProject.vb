''' <summary>Row of dbo.tblProject.</summary>
<Table(Name:="dbo.tblProject")>
Partial Public Class tblProject
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldProjectID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property fldProjectContactID As Integer
    <Column(DbType:="Int NULL")>
    Public Property fldProjectDescriptionID As Integer?
End Class
