''' <summary>The AutoReminder tables (Schema/autoreminder.sql).</summary>
Partial Public Class PelriNorDataContext
    Public ReadOnly Property tblAutoReminderIntervals As Table(Of tblAutoReminderInterval)
        Get
            Return GetTable(Of tblAutoReminderInterval)()
        End Get
    End Property

    Public ReadOnly Property tblEmailTemplates As Table(Of tblEmailTemplate)
        Get
            Return GetTable(Of tblEmailTemplate)()
        End Get
    End Property

    Public ReadOnly Property tblEmailLogs As Table(Of tblEmailLog)
        Get
            Return GetTable(Of tblEmailLog)()
        End Get
    End Property
End Class
