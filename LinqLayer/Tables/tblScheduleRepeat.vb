''' <summary>Row of dbo.tblScheduleRepeat.</summary>
<Table(Name:="dbo.tblScheduleRepeat")>
Partial Public Class tblScheduleRepeat
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldScheduleRepeatID As Integer
    <Column(DbType:="Int NULL")>
    Public Property fldScheduleContactID As Integer?
    <Column(DbType:="DateTime NULL")>
    Public Property fldScheduleBegin As DateTime?
    <Column(DbType:="DateTime NULL")>
    Public Property fldScheduleEnd As DateTime?
End Class
