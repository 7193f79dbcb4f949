' cytelor (052/054): the schedule event as the portal's schedule requests and the API read and write it
' (DDL in Schema/cytelor.sql).
Partial Public Class tblSchedule
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldScheduleArrival As Boolean
    <Column(DbType:="DateTime NULL")>
    Public Property fldScheduleArrivalTime As DateTime?
    <Column(DbType:="Bit NULL")>
    Public Property fldScheduleRejected As Boolean?
End Class

Partial Public Class Schedule
    ''' <summary>The client has checked in.</summary>
    Public Property Arrival As Boolean
        Get
            Return Row.fldScheduleArrival
        End Get
        Set(value As Boolean)
            Row.fldScheduleArrival = value
        End Set
    End Property

    Public Property ArrivalTime As DateTime?
        Get
            Return Row.fldScheduleArrivalTime
        End Get
        Set(value As DateTime?)
            Row.fldScheduleArrivalTime = value
        End Set
    End Property

    Public Property Confirmed As Boolean
        Get
            Return Row.fldScheduleConfirmed
        End Get
        Set(value As Boolean)
            Row.fldScheduleConfirmed = value
        End Set
    End Property

    Public Property Rejected As Boolean?
        Get
            Return Row.fldScheduleRejected
        End Get
        Set(value As Boolean?)
            Row.fldScheduleRejected = value
        End Set
    End Property

    ''' <summary>The portal's schedule request of the event; 0 when none.</summary>
    Public Property PortalRequestID As Integer
        Get
            Return If(Row.PortalRequestID, 0)
        End Get
        Set(value As Integer)
            Row.PortalRequestID = value
        End Set
    End Property

    Public Property PortalRequestOrigin As Integer
        Get
            Return If(Row.PortalRequestOrigin, 0)
        End Get
        Set(value As Integer)
            Row.PortalRequestOrigin = value
        End Set
    End Property

    Public Property ReminderOn As Boolean
        Get
            Return Row.fldScheduleReminderOn
        End Get
        Set(value As Boolean)
            Row.fldScheduleReminderOn = value
        End Set
    End Property

    Public Property ReminderValue As Integer
        Get
            Return If(Row.fldScheduleReminderValue, 0)
        End Get
        Set(value As Integer)
            Row.fldScheduleReminderValue = value
        End Set
    End Property

    Public Property ReminderUnit As Integer
        Get
            Return If(Row.fldScheduleReminderUnit, 0)
        End Get
        Set(value As Integer)
            Row.fldScheduleReminderUnit = value
        End Set
    End Property

    Public Property Priority As Integer
        Get
            Return If(Row.fldPriority, 0)
        End Get
        Set(value As Integer)
            Row.fldPriority = value
        End Set
    End Property
End Class
