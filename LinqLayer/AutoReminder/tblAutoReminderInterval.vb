''' <summary>Row of dbo.tblAutoReminderIntervals: when the three reminder e-mails and the text go out for one event type.</summary>
<Table(Name:="dbo.tblAutoReminderIntervals")>
Partial Public Class tblAutoReminderInterval
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property fldAutoReminderIntervalID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property fldCompanyID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property fldEventTypeID As Integer
    <Column(DbType:="Bit NULL")>
    Public Property fldFirstEnabled As Boolean?
    <Column(DbType:="Int NULL")>
    Public Property fldFirstAmount As Integer?
    <Column(DbType:="NVarChar(20) NULL")>
    Public Property fldFirstIntervalType As String
    <Column(DbType:="Bit NULL")>
    Public Property fldSecondEnabled As Boolean?
    <Column(DbType:="Int NULL")>
    Public Property fldSecondAmount As Integer?
    <Column(DbType:="NVarChar(20) NULL")>
    Public Property fldSecondIntervalType As String
    <Column(DbType:="Bit NULL")>
    Public Property fldThirdEnabled As Boolean?
    <Column(DbType:="Int NULL")>
    Public Property fldThirdAmount As Integer?
    <Column(DbType:="NVarChar(20) NULL")>
    Public Property fldThirdIntervalType As String
    <Column(DbType:="Bit NULL")>
    Public Property fldTextEnabled As Boolean?
    <Column(DbType:="Int NULL")>
    Public Property fldTextAmount As Integer?
    <Column(DbType:="NVarChar(20) NULL")>
    Public Property fldTextIntervalType As String
    <Column(DbType:="NVarChar(MAX) NULL")>
    Public Property fldTextMessage As String
End Class
