''' <summary>A custom report as a report of its group's manager: which report (Id) and which view of it.</summary>
Public Class CustomReport
    ''' <summary>The groups of this product's custom reports, as stored in ReportsCustom.Group.</summary>
    Public Enum Group
        Billing = 0
        Contact = 1
        Project = 2
        Schedule = 3
        Staff = 4
    End Enum

    Public ReadOnly Property Manager As ReportManager
    Public ReadOnly Property Id As Integer
    Public ReadOnly Property SelectedView As Integer

    Public Sub New(manager As ReportManager, customReport As CustomReports)
        Me.Manager = manager
        Id = customReport.ReportsCustomTable.ReportID
        SelectedView = customReport.ReportsCustomTable.SelectedView
    End Sub
End Class
