''' <summary>Row of dbo.ReportsCustom.</summary>
<Table(Name:="dbo.ReportsCustom")>
Partial Public Class ReportsCustom
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property CustomReportID As Integer
    <Column(DbType:="NVarChar(100) NULL")>
    Public Property ReportName As String
End Class
