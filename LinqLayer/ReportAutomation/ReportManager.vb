''' <summary>The saved custom reports of one report group.</summary>
Public Class ReportManager
    Inherits ManagerBase(Of CustomReports, ReportsCustom)

    ''' <summary>Report groups, numbered as ReportsCustom.Group (the first five are CustomReport.Group's).</summary>
    Public Enum Group
        Billing = 0
        ContactReports = 1
        Project = 2
        Schedule = 3
        Staff = 4
        SALESMIX = 5
        SALES_COST = 6
        ROOMSATISFACTION = 7
        SALES_COMPARE = 8
        PRODUCTIVITY = 9
    End Enum

    ''' <summary>The reports of the staff group (CustomReport.Id).</summary>
    Public Enum CustomReportTypes
        StaffActivity = 1
        StaffTime = 2
    End Enum

    Private ReadOnly reportGroup As Group

    Public Sub New(reportGroup As Group)
        Me.reportGroup = reportGroup
    End Sub

    Protected Overrides Function Wrap(row As ReportsCustom) As CustomReports
        Return New CustomReports(row)
    End Function

    ''' <summary>The group's report with that ID, kept in this manager for Save; Nothing when there is none.</summary>
    Public Function GetCustomReport(customReportID As Integer) As CustomReports
        Dim groupID As Integer = reportGroup
        Dim row = db.ReportsCustoms.FirstOrDefault(Function(x) x.CustomReportID = customReportID AndAlso x.Group = groupID)
        If row Is Nothing Then Return Nothing
        Dim report = Wrap(row)
        Add(report)
        Return report
    End Function
End Class
