''' <summary>Row of dbo.tblProjectStatus.</summary>
<Table(Name:="dbo.tblProjectStatus")>
Partial Public Class tblProjectStatus
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldStatusID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property fldProjectID As Integer
    <Column(DbType:="Int NULL")>
    Public Property fldEmployeeID As Integer?
End Class
