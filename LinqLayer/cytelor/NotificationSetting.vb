' cytelor (052/054): employees' notification settings.
''' <summary>Row of dbo.tblNotification: how an employee is told of one kind of portal event.</summary>
<Table(Name:="dbo.tblNotification")>
Partial Public Class tblNotification
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property ID As Integer
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property NotificationID As String
    <Column(DbType:="Int NOT NULL")>
    Public Property EmployeeID As Integer
    <Column(DbType:="Bit NOT NULL")>
    Public Property IsAimiEnabled As Boolean
    <Column(DbType:="Bit NOT NULL")>
    Public Property IsEmailEnabled As Boolean
    <Column(DbType:="Bit NOT NULL")>
    Public Property IsPersistent As Boolean
End Class

''' <summary>An employee's setting for one kind of portal notification (tblNotification).</summary>
Partial Public Class NotificationSetting
    Inherits BusinessObject(Of tblNotification)

    Public Sub New(row As tblNotification)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property ID As Integer
        Get
            Return Row.ID
        End Get
    End Property
    Public Property NotificationID As String
        Get
            Return Row.NotificationID
        End Get
        Set(value As String)
            Row.NotificationID = value
        End Set
    End Property
    Public Property EmployeeID As Integer
        Get
            Return Row.EmployeeID
        End Get
        Set(value As Integer)
            Row.EmployeeID = value
        End Set
    End Property
    Public Property IsAimiEnabled As Boolean
        Get
            Return Row.IsAimiEnabled
        End Get
        Set(value As Boolean)
            Row.IsAimiEnabled = value
        End Set
    End Property
    Public Property IsEmailEnabled As Boolean
        Get
            Return Row.IsEmailEnabled
        End Get
        Set(value As Boolean)
            Row.IsEmailEnabled = value
        End Set
    End Property
    Public Property IsPersistent As Boolean
        Get
            Return Row.IsPersistent
        End Get
        Set(value As Boolean)
            Row.IsPersistent = value
        End Set
    End Property
End Class

Partial Public Class NotificationSettingManager
    Inherits ManagerBase(Of NotificationSetting, tblNotification)
    Implements IManagerObject(Of NotificationSetting)

    ''' <summary>The settings of every employee for the notification type.</summary>
    Public Sub New(notificationType As String)
        LoadQuery(Function(d) d.tblNotifications.Where(Function(x) x.NotificationID = notificationType))
    End Sub

    Protected Overrides Function Wrap(row As tblNotification) As NotificationSetting
        Return New NotificationSetting(row)
    End Function
End Class

Partial Public Class PelriNorDataContext
    Public ReadOnly Property tblNotifications As Table(Of tblNotification)
        Get
            Return GetTable(Of tblNotification)()
        End Get
    End Property
End Class
