''' <summary>Row of dbo.tblTimeCard.</summary>
<Table(Name:="dbo.tblTimeCard")>
Partial Public Class tblTimeCard
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldTimeCardID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property fldTimeCardContactID As Integer
    <Column(DbType:="Int NULL")>
    Public Property fldTimeCardEmployeeID As Integer?
    <Column(DbType:="DateTime NULL")>
    Public Property fldTimeCardDate As DateTime?
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldTimeCardNote As String
End Class
