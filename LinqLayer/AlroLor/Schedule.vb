' The appointment and repeat columns and members that 051 AlroLor's calendar sync reads and writes (DDL in
' Schema/alrolor.sql).
Partial Public Class tblSchedule
    <Column(DbType:="Int NULL")>
    Public Property fldPriority As Integer?
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldScheduleConfirmed As Boolean
    <Column(DbType:="Int NULL")>
    Public Property fldScheduleDurationHr As Integer?
    <Column(DbType:="Int NULL")>
    Public Property fldScheduleDurationMin As Integer?
    <Column(DbType:="Int NULL")>
    Public Property fldMaker As Integer?
    <Column(DbType:="DateTime NULL")>
    Public Property fldCreatedTime As DateTime?
    <Column(DbType:="NVarChar(100) NULL")>
    Public Property fldLocationName As String
    <Column(DbType:="Int NULL")>
    Public Property fldReminderMinutes As Integer?
    <Column(DbType:="DateTime NULL")>
    Public Property fldReminderDateTime As DateTime?
End Class

Partial Public Class tblScheduleRepeat
    <Column(DbType:="DateTime NULL")>
    Public Property fldCreatedDate As DateTime?
    <Column(DbType:="Int NULL")>
    Public Property fldCreatedStaffID As Integer?
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldDisplayAs As String
    <Column(DbType:="Int NULL")>
    Public Property fldLocationID As Integer?
    <Column(DbType:="Int NULL")>
    Public Property fldScheduleEmployeeID As Integer?
    <Column(DbType:="Int NULL")>
    Public Property fldScheduleTypeID As Integer?
End Class

Partial Public Class Schedule

    ''' <summary>An appointment not yet in the database (051 maps an Exchange series' master onto one).</summary>
    Public Sub New()
        MyBase.New(New tblSchedule())
        IsNew = True
    End Sub

    ''' <summary>The company name of the appointment's contact (Exchange subjects begin with it).</summary>
    Public ReadOnly Property CompanyName As String
        Get
            Dim contact = ScalarConnection.DRow("SELECT fldCompanyName FROM tblContacts WHERE fldContactID = @id", New System.Data.SqlClient.SqlParameter("@id", Row.fldScheduleContactID))
            Return If(contact Is Nothing, Nothing, TryCast(contact("fldCompanyName"), String))
        End Get
    End Property

    Public Property ContactID As Integer
        Get
            Return Row.fldScheduleContactID
        End Get
        Set(value As Integer)
            Row.fldScheduleContactID = value
        End Set
    End Property

    Public Property ScheduleContactID As Integer
        Get
            Return Row.fldScheduleContactID
        End Get
        Set(value As Integer)
            Row.fldScheduleContactID = value
        End Set
    End Property

    Public Property EmployeeID As Integer
        Get
            Return If(Row.fldScheduleEmployeeID, 0)
        End Get
        Set(value As Integer)
            Row.fldScheduleEmployeeID = value
        End Set
    End Property

    Public Property ScheduleEmployeeID As Integer
        Get
            Return If(Row.fldScheduleEmployeeID, 0)
        End Get
        Set(value As Integer)
            Row.fldScheduleEmployeeID = value
        End Set
    End Property

    Public Property ScheduleEnd As DateTime
        Get
            Return If(Row.fldScheduleEnd, Utility.NullDate)
        End Get
        Set(value As DateTime)
            Row.fldScheduleEnd = Utility.DbDate(value)
        End Set
    End Property

    Public ReadOnly Property ScheduleHours As Double
        Get
            Return If(Row.fldScheduleBegin.HasValue AndAlso Row.fldScheduleEnd.HasValue, (Row.fldScheduleEnd.Value - Row.fldScheduleBegin.Value).TotalHours, 0)
        End Get
    End Property

    Public Property ScheduleRepeatID As Integer
        Get
            Return If(Row.fldScheduleRepeatID, 0)
        End Get
        Set(value As Integer)
            Row.fldScheduleRepeatID = If(value = 0, CType(Nothing, Integer?), value)
        End Set
    End Property

    Public Property ScheduleTypeID As Integer?
        Get
            Return Row.fldScheduleTypeID
        End Get
        Set(value As Integer?)
            Row.fldScheduleTypeID = value
        End Set
    End Property

    Public Property DisplayAs As String
        Get
            Return Row.fldDisplayAs
        End Get
        Set(value As String)
            Row.fldDisplayAs = value
        End Set
    End Property

    Public Property Notes As String
        Get
            Return Row.fldScheduleNotes
        End Get
        Set(value As String)
            Row.fldScheduleNotes = value
        End Set
    End Property

    Public Property Location As String
        Get
            Return Row.fldLocationName
        End Get
        Set(value As String)
            Row.fldLocationName = value
        End Set
    End Property

    ''' <summary>The location's name: as Exchange gave it, else the name of the appointment's location (valTblLocations).</summary>
    Public ReadOnly Property LocationDescription As String
        Get
            Return If(Row.fldLocationName, ActivityLookup.Value(ActivityLookup.Location, Row.fldLocation))
        End Get
    End Property

    Public Property LocationID As Integer
        Get
            Return If(Row.fldLocation, 0)
        End Get
        Set(value As Integer)
            Row.fldLocation = If(value = 0, CType(Nothing, Integer?), value)
        End Set
    End Property

    Public Property Popup As Boolean
        Get
            Return Row.fldSchedulePopup
        End Get
        Set(value As Boolean)
            Row.fldSchedulePopup = value
        End Set
    End Property

    Public Property OTReminder As Boolean
        Get
            Return Row.fldScheduleReminderOn
        End Get
        Set(value As Boolean)
            Row.fldScheduleReminderOn = value
        End Set
    End Property

    Public Property OTReminderMinutes As Integer?
        Get
            Return Row.fldReminderMinutes
        End Get
        Set(value As Integer?)
            Row.fldReminderMinutes = value
        End Set
    End Property

    Public Property OTReminderDateTime As DateTime?
        Get
            Return Row.fldReminderDateTime
        End Get
        Set(value As DateTime?)
            Row.fldReminderDateTime = value
        End Set
    End Property

    Public Property ModifiedDate As DateTime
        Get
            Return If(Row.fldModifiedDate, Utility.NullDate)
        End Get
        Set(value As DateTime)
            Row.fldModifiedDate = Utility.DbDate(value)
        End Set
    End Property

    Public ReadOnly Property CreatedDateUTC As DateTime
        Get
            Return If(Row.fldCreatedDate, Utility.NullDate).ToUniversalTime()
        End Get
    End Property

    Public Property CreatedTime As DateTime
        Get
            Return If(Row.fldCreatedTime, Utility.NullDate)
        End Get
        Set(value As DateTime)
            Row.fldCreatedTime = Utility.DbDate(value)
        End Set
    End Property

    Public Property Maker As Integer
        Get
            Return If(Row.fldMaker, 0)
        End Get
        Set(value As Integer)
            Row.fldMaker = value
        End Set
    End Property

    Public ReadOnly Property CreatedByEmployeeID As Integer
        Get
            Return If(Row.fldMaker, 0)
        End Get
    End Property

    ''' <summary>The appointment's staff group (tblScheduleMultipleStaff), 0 when it is one staff member's.</summary>
    Public ReadOnly Property ScheduleMultipleID As Integer
        Get
            Return If(Row.fldScheduleMultipleID, 0)
        End Get
    End Property

    ''' <summary>The staff members of the appointment's staff group.</summary>
    Public ReadOnly Property ScheduleMultipleStaffIDs As List(Of Integer)
        Get
            If Row.fldScheduleMultipleID Is Nothing Then Return New List(Of Integer)
            Return ScalarConnection.DTable("SELECT fldStaffID FROM tblScheduleMultipleStaff WHERE fldScheduleMultipleID = @id",
                                           New System.Data.SqlClient.SqlParameter("@id", Row.fldScheduleMultipleID.Value)).Rows.Cast(Of DataRow)().Select(Function(x) CInt(x(0))).ToList()
        End Get
    End Property
End Class
