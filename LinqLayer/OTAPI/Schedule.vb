' The appointment columns and members that 048 OTAPI.Module reads and writes (DDL in Schema/otapi.sql).
Partial Public Class tblSchedule
    <Column(DbType:="Int NULL")>
    Public Property fldWorkCodeID As Integer?
    <Column(DbType:="NVarChar(30) NULL")>
    Public Property fldSchedulePhoneNumber As String
    ''' <summary>The event type (valTblScheduleColor).</summary>
    <Column(DbType:="Int NULL")>
    Public Property fldScheduleTypeID As Integer?
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldDisplayAs As String
    <Column(DbType:="NVarChar(MAX) NULL", UpdateCheck:=UpdateCheck.Never)>
    Public Property fldScheduleNotes As String
    ''' <summary>The location type (valTblLocations).</summary>
    <Column(DbType:="Int NULL")>
    Public Property fldLocation As Integer?
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldScheduleAllDay As Boolean
    ''' <summary>The appointment is on the activity list.</summary>
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldScheduleReminderOn As Boolean
    <Column(DbType:="Int NULL")>
    Public Property fldScheduleReminderValue As Integer?
    <Column(DbType:="Int NULL")>
    Public Property fldScheduleReminderUnit As Integer?
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldSchedulePopup As Boolean
    <Column(DbType:="Int NULL")>
    Public Property fldSchedulePopupValue As Integer?
    <Column(DbType:="Int NULL")>
    Public Property fldSchedulePopupUnit As Integer?
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldScheduleCompleted As Boolean
    <Column(DbType:="Int NULL")>
    Public Property fldScheduleCompletedStaffID As Integer?
    <Column(DbType:="DateTime NULL")>
    Public Property fldScheduleCompletedDate As DateTime?
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldScheduleCancelled As Boolean
    <Column(DbType:="Int NULL")>
    Public Property fldCancelledby As Integer?
    <Column(DbType:="DateTime NULL")>
    Public Property fldCancelledDate As DateTime?
    <Column(DbType:="DateTime NULL")>
    Public Property fldCreatedDate As DateTime?
    <Column(DbType:="DateTime NULL")>
    Public Property fldModifiedDate As DateTime?
End Class

Partial Public Class Schedule
    ''' <summary>The creation date the mobile app gives.</summary>
    Public Property _otApiCreatedDate As DateTime
        Get
            Return If(Row.fldCreatedDate, DateTime.MinValue)
        End Get
        Set(value As DateTime)
            Row.fldCreatedDate = value
        End Set
    End Property

    ''' <summary>The modification date the mobile app gives.</summary>
    Public Property _otApiModifedDate As DateTime
        Get
            Return If(Row.fldModifiedDate, DateTime.MinValue)
        End Get
        Set(value As DateTime)
            Row.fldModifiedDate = value
        End Set
    End Property

    Public ReadOnly Property CreatedDate As DateTime
        Get
            Return If(Row.fldCreatedDate, DateTime.MinValue)
        End Get
    End Property

    Public ReadOnly Property ScheduleBegin As DateTime
        Get
            Return If(Row.fldScheduleBegin, DateTime.MinValue)
        End Get
    End Property

    Public Property IsAllDay As Boolean
        Get
            Return Row.fldScheduleAllDay
        End Get
        Set(value As Boolean)
            Row.fldScheduleAllDay = value
        End Set
    End Property

    ''' <summary>Sets the times; an all-day appointment runs from the start of its first day to the end of its last.</summary>
    Public Sub SetBeginEndTime(begin As DateTime, [end] As DateTime, allDay As Boolean)
        IsAllDay = allDay
        Row.fldScheduleBegin = If(allDay, begin.Date, begin)
        Row.fldScheduleEnd = If(allDay, [end].Date.AddDays(1).AddMinutes(-1), [end])
    End Sub

    ''' <summary>The staff members who share the appointment: its staff group (fldScheduleMultipleID, tblScheduleMultipleStaff).</summary>
    Public Property AssociatedEmployees As List(Of Integer)
        Get
            Return ScheduleMultipleStaffIDs
        End Get
        Set(value As List(Of Integer))
            If value Is Nothing OrElse value.Count = 0 Then Row.fldScheduleMultipleID = Nothing : Return
            Dim group = If(Row.fldScheduleMultipleID, CInt(ScalarConnection.DRow("SELECT ISNULL(MAX(fldScheduleMultipleID), 0) + 1 FROM tblScheduleMultipleStaff")(0)))
            ScalarConnection.RunSQL("DELETE FROM tblScheduleMultipleStaff WHERE fldScheduleMultipleID = @g", New System.Data.SqlClient.SqlParameter("@g", group))
            For Each staff In value
                ScalarConnection.RunSQL("INSERT INTO tblScheduleMultipleStaff (fldScheduleMultipleID, fldStaffID) VALUES (@g, @s)", New System.Data.SqlClient.SqlParameter("@g", group), New System.Data.SqlClient.SqlParameter("@s", staff))
            Next
            Row.fldScheduleMultipleID = group
        End Set
    End Property

    Public ReadOnly Property PhoneNumber As String
        Get
            Return Row.fldSchedulePhoneNumber
        End Get
    End Property

    Public ReadOnly Property Completed As Boolean
        Get
            Return Row.fldScheduleCompleted
        End Get
    End Property

    Public Property CompletedStaffID As Integer?
        Get
            Return Row.fldScheduleCompletedStaffID
        End Get
        Set(value As Integer?)
            Row.fldScheduleCompletedStaffID = value
        End Set
    End Property

    Public ReadOnly Property CompletedDate As DateTime?
        Get
            Return Row.fldScheduleCompletedDate
        End Get
    End Property

    Public ReadOnly Property Cancelled As Boolean
        Get
            Return Row.fldScheduleCancelled
        End Get
    End Property

    Public Property CancelledBy As Integer?
        Get
            Return Row.fldCancelledby
        End Get
        Set(value As Integer?)
            Row.fldCancelledby = value
        End Set
    End Property

    Public ReadOnly Property CancelledDate As DateTime?
        Get
            Return Row.fldCancelledDate
        End Get
    End Property
End Class
