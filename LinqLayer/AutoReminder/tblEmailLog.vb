''' <summary>Row of dbo.tblEmailLog: one e-mail or text sent (fldScheduleID and fldAutoReminderNum for reminders).</summary>
<Table(Name:="dbo.tblEmailLog")>
Partial Public Class tblEmailLog
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldEmailLogID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property fldScheduleID As Integer
    <Column(DbType:="DateTime NULL")>
    Public Property fldDateSent As DateTime?
    <Column(DbType:="Int NULL")>
    Public Property fldSentByEmployeeID As Integer?
    <Column(DbType:="Int NULL")>
    Public Property fldAutoReminderNum As Integer?
    <Column(DbType:="NVarChar(MAX) NULL")>
    Public Property fldEmailData As String
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldEmailFrom As String
    <Column(DbType:="NVarChar(MAX) NULL")>
    Public Property fldEmailTo As String
End Class
