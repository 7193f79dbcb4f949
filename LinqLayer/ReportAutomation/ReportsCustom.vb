' The columns of dbo.ReportsCustom that the report automation (007) reads and saves (DDL in Schema/reportautomation.sql).
Partial Public Class ReportsCustom
    ''' <summary>The report group (CustomReport.Group).</summary>
    <Column(DbType:="Int NOT NULL")>
    Public Property [Group] As Integer
    ''' <summary>Which report of its group (CustomReport.Id).</summary>
    <Column(DbType:="Int NOT NULL")>
    Public Property ReportID As Integer
    ''' <summary>Which view of that report (full, partial, summary, ...).</summary>
    <Column(DbType:="Int NOT NULL")>
    Public Property SelectedView As Integer
    ''' <summary>The report's filters and options: a CustomReports written by XmlSerializer.</summary>
    <Column(DbType:="NVarChar(MAX) NULL")>
    Public Property SerializedString As String
    <Column(DbType:="Bit NOT NULL")>
    Public Property AutomationEnabled As Boolean
    ''' <summary>Date of the next delivery (its time of day is DeliveryTime's).</summary>
    <Column(DbType:="DateTime NOT NULL")>
    Public Property NextDeliveryDate As DateTime = New DateTime(1970, 1, 1)
    ''' <summary>The addresses the report goes to, separated by ";".</summary>
    <Column(DbType:="NVarChar(MAX) NULL")>
    Public Property SelectedStaffEmails As String
End Class
