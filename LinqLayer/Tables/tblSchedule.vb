''' <summary>Row of dbo.tblSchedule.</summary>
<Table(Name:="dbo.tblSchedule")>
Partial Public Class tblSchedule
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldScheduleID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property fldScheduleContactID As Integer
    <Column(DbType:="Int NULL")>
    Public Property fldScheduleEmployeeID As Integer?
    <Column(DbType:="DateTime NULL")>
    Public Property fldScheduleBegin As DateTime?
    <Column(DbType:="DateTime NULL")>
    Public Property fldScheduleEnd As DateTime?
    <Column(DbType:="Int NULL")>
    Public Property fldScheduleRepeatID As Integer?
End Class
