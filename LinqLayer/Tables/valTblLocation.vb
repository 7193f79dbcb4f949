''' <summary>Row of dbo.valTblLocations.</summary>
<Table(Name:="dbo.valTblLocations")>
Partial Public Class valTblLocation
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldLocationID As Integer
    <Column(DbType:="NVarChar(100) NULL")>
    Public Property fldLocationDesc As String
End Class
