''' <summary>Row of dbo.valTblContactTypes.</summary>
<Table(Name:="dbo.valTblContactTypes")>
Partial Public Class valTblContactType
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldContactTypeID As Integer
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldContactType As String
End Class
