''' <summary>Row of dbo.valTblTitles.</summary>
<Table(Name:="dbo.valTblTitles")>
Partial Public Class valTblTitle
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldTitleID As Integer
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldTitle As String
End Class
