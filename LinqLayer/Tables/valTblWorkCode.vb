''' <summary>Row of dbo.valTblWorkCodes.</summary>
<Table(Name:="dbo.valTblWorkCodes")>
Partial Public Class valTblWorkCode
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldWorkCodeID As Integer
    <Column(DbType:="NVarChar(100) NULL")>
    Public Property fldWorkCodeDesc As String
End Class
