''' <summary>Row of dbo.valTblScheduleColor.</summary>
<Table(Name:="dbo.valTblScheduleColor")>
Partial Public Class valTblScheduleColor
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldScheduleColorID As Integer
    <Column(DbType:="NVarChar(50) NULL")>
    Public Property fldScheduleColorDescription As String
End Class
