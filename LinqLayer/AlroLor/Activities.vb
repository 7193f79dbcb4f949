Imports System.Data.SqlClient

' The call, to-do and project assignment columns and members that 051 AlroLor's task sync reads and writes (DDL in
' Schema/alrolor.sql). ID is the link the Exchange task carries; Priority is the name an Exchange task's importance
' has ("High", "Normal" or "Low") over the 1 (urgent) to 5 (for your information) of the database.
Partial Public Class tblCall
    <Column(DbType:="DateTime NULL")>
    Public Property fldCallTime As DateTime?
    <Column(DbType:="Int NULL")>
    Public Property fldCallProjectID As Integer?
    <Column(DbType:="DateTime NULL")>
    Public Property fldRemind As DateTime?
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldReturnedYourCall As Boolean
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldCameToSeeYou As Boolean
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldWantsToSeeYou As Boolean
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldWillCallAgain As Boolean
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldPleaseCall As Boolean
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldTelephoned As Boolean
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldOutGoing As Boolean
End Class

Partial Public Class tblToDo
    <Column(DbType:="DateTime NULL")>
    Public Property fldToDoTime As DateTime?
    <Column(DbType:="Int NULL")>
    Public Property fldToDoProjectID As Integer?
    <Column(DbType:="DateTime NULL")>
    Public Property fldRemind As DateTime?
    <Column(DbType:="NVarChar(255) NULL")>
    Public Property fldUniqueID As String
End Class

Partial Public Class tblProjectStatus
    <Column(DbType:="DateTime NULL")>
    Public Property fldStatusBeginDate As DateTime?
    <Column(DbType:="DateTime NULL")>
    Public Property fldStatusDueDate As DateTime?
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldStatusCompleted As Boolean
    <Column(DbType:="DateTime NULL")>
    Public Property fldStatusCompletedDate As DateTime?
    <Column(DbType:="NVarChar(MAX) NULL")>
    Public Property fldStatusNote As String
    <Column(DbType:="Int NULL")>
    Public Property fldStatusLocationID As Integer?
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldPopup As Boolean
    <Column(DbType:="Int NULL")>
    Public Property fldPriority As Integer?
    <Column(DbType:="DateTime NULL")>
    Public Property fldReminder As DateTime?
    <Column(DbType:="Float NULL")>
    Public Property fldTimeActual As Double?
    <Column(DbType:="Float NULL")>
    Public Property fldTimeEstimate As Double?
End Class

Friend NotInheritable Class TaskPriority
    Public Shared Function Name(priority As Integer?) As String
        If priority Is Nothing OrElse priority.Value = 3 Then Return "Normal"
        Return If(priority.Value < 3, "High", "Low")
    End Function

    Public Shared Function Value(name As String) As Integer?
        Select Case name
            Case "High" : Return 2
            Case "Low" : Return 4
            Case Else : Return 3
        End Select
    End Function
End Class

' What a task shows of the rows an activity names: its contact's name, project, event type, location.
Friend NotInheritable Class ActivityLookup
    Public Const Contact = "SELECT fldCompanyName FROM tblContacts WHERE fldContactID = @id"
    Public Const Project = "SELECT ProjectDesc FROM tblProjectDescriptions WHERE fldProjectID = @id"
    Public Const EventType = "SELECT fldScheduleColorDescription FROM valTblScheduleColor WHERE fldScheduleColorID = @id"
    Public Const Location = "SELECT fldLocationDesc FROM valTblLocations WHERE fldLocationID = @id"

    ''' <summary>The query's value for the id, or Nothing (no id, no row).</summary>
    Public Shared Function Value(sql As String, id As Integer?) As Object
        If id Is Nothing Then Return Nothing
        Dim row = ScalarConnection.DRow(sql, New SqlParameter("@id", id.Value))
        Return If(row Is Nothing OrElse IsDBNull(row(0)), Nothing, row(0))
    End Function
End Class

Partial Public Class Calls
    Private checkList As CheckListManager

    Public Property ModifiedDate As DateTime
        Get
            Return If(Row.fldModifiedDate, Utility.NullDate)
        End Get
        Set(value As DateTime)
            Row.fldModifiedDate = Utility.DbDate(value)
        End Set
    End Property

    Public Property Subject As String
        Get
            Return Row.fldSubject
        End Get
        Set(value As String)
            Row.fldSubject = value
        End Set
    End Property

    Public ReadOnly Property ID As String
        Get
            Return "OTCall-" & Row.fldCallID
        End Get
    End Property

    Public Property ContactID As Integer
        Get
            Return Row.fldContactID
        End Get
        Set(value As Integer)
            Row.fldContactID = value
        End Set
    End Property

    Public Property CreatedBy As Integer
        Get
            Return If(Row.fldFor, 0)
        End Get
        Set(value As Integer)
            Row.fldFor = value
        End Set
    End Property

    Public Property CallDate As DateTime
        Get
            Return If(Row.fldCallDate, Utility.NullDate)
        End Get
        Set(value As DateTime)
            Row.fldCallDate = Utility.DbDate(value)
        End Set
    End Property

    Public Property Completed As Boolean
        Get
            Return Row.fldCompleted
        End Get
        Set(value As Boolean)
            Row.fldCompleted = value
        End Set
    End Property

    Public Property ActualHours As Double?
        Get
            Return Row.fldActualHours
        End Get
        Set(value As Double?)
            Row.fldActualHours = value
        End Set
    End Property

    Public Property BudgetHours As Double?
        Get
            Return Row.fldBudgetHours
        End Get
        Set(value As Double?)
            Row.fldBudgetHours = value
        End Set
    End Property

    Public Property Notes As String
        Get
            Return Row.fldNotes
        End Get
        Set(value As String)
            Row.fldNotes = value
        End Set
    End Property

    Public Property Results As String
        Get
            Return Row.fldCallResults
        End Get
        Set(value As String)
            Row.fldCallResults = value
        End Set
    End Property

    Public Property Popup As Boolean
        Get
            Return Row.fldCallPopup
        End Get
        Set(value As Boolean)
            Row.fldCallPopup = value
        End Set
    End Property

    Public Property Priority As String
        Get
            Return TaskPriority.Name(Row.fldPriority)
        End Get
        Set(value As String)
            If value <> TaskPriority.Name(Row.fldPriority) Then Row.fldPriority = TaskPriority.Value(value)
        End Set
    End Property

    Public Property Remind As DateTime
        Get
            Return If(Row.fldRemind, Utility.NullDate)
        End Get
        Set(value As DateTime)
            Row.fldRemind = Utility.DbDate(value)
        End Set
    End Property

    Public Property ReturnedYourCall As Boolean
        Get
            Return Row.fldReturnedYourCall
        End Get
        Set(value As Boolean)
            Row.fldReturnedYourCall = value
        End Set
    End Property

    Public Property CameToSeeYou As Boolean
        Get
            Return Row.fldCameToSeeYou
        End Get
        Set(value As Boolean)
            Row.fldCameToSeeYou = value
        End Set
    End Property

    Public Property WantsToSeeYou As Boolean
        Get
            Return Row.fldWantsToSeeYou
        End Get
        Set(value As Boolean)
            Row.fldWantsToSeeYou = value
        End Set
    End Property

    Public Property WillCallagain As Boolean
        Get
            Return Row.fldWillCallAgain
        End Get
        Set(value As Boolean)
            Row.fldWillCallAgain = value
        End Set
    End Property

    Public Property PleaseCall As Boolean
        Get
            Return Row.fldPleaseCall
        End Get
        Set(value As Boolean)
            Row.fldPleaseCall = value
        End Set
    End Property

    Public Property Telephoned As Boolean
        Get
            Return Row.fldTelephoned
        End Get
        Set(value As Boolean)
            Row.fldTelephoned = value
        End Set
    End Property

    Public Property OutGoing As Boolean
        Get
            Return Row.fldOutGoing
        End Get
        Set(value As Boolean)
            Row.fldOutGoing = value
        End Set
    End Property

    ''' <summary>The call's time of day (fldCallTime; a call without one keeps it in fldCallDate).</summary>
    Public ReadOnly Property CallTime As DateTime
        Get
            Return If(Row.fldCallTime, CallDate)
        End Get
    End Property

    Public ReadOnly Property ReminderDateTime As DateTime
        Get
            Return Row.fldRemind.GetValueOrDefault()
        End Get
    End Property

    Public ReadOnly Property ReminderUnit As Integer
        Get
            Return If(Row.fldCallReminderUnit, 0)
        End Get
    End Property

    Public ReadOnly Property ReminderValue As Integer
        Get
            Return If(Row.fldCallReminderValue, 0)
        End Get
    End Property

    Public ReadOnly Property CallFrom As String
        Get
            Return ActivityLookup.Value(ActivityLookup.Contact, Row.fldContactID)
        End Get
    End Property

    ''' <summary>The contact's name under the name the task sync matches Exchange tasks by.</summary>
    Public ReadOnly Property CallContactString As String
        Get
            Return CallFrom
        End Get
    End Property

    Public ReadOnly Property PhoneNumber As String
        Get
            Return Row.fldPhoneNumber
        End Get
    End Property

    Public ReadOnly Property CallProjectString As String
        Get
            Return ActivityLookup.Value(ActivityLookup.Project, Row.fldCallProjectID)
        End Get
    End Property

    Public ReadOnly Property EventTypeDescription As String
        Get
            Return ActivityLookup.Value(ActivityLookup.EventType, Row.fldEventTypeID)
        End Get
    End Property

    Public ReadOnly Property CheckListItems As CheckListManager
        Get
            Return If(checkList, (Function() As CheckListManager
                                     checkList = New CheckListManager("Call", Row.fldCallID)
                                     Return checkList
                                 End Function)())
        End Get
    End Property
End Class

Partial Public Class ToDo
    Private checkList As CheckListManager

    Public Property ModifiedDate As DateTime
        Get
            Return If(Row.fldModifiedDate, Utility.NullDate)
        End Get
        Set(value As DateTime)
            Row.fldModifiedDate = Utility.DbDate(value)
        End Set
    End Property

    Public Property Subject As String
        Get
            Return Row.fldToDoSubject
        End Get
        Set(value As String)
            Row.fldToDoSubject = value
        End Set
    End Property

    Public ReadOnly Property ID As String
        Get
            Return "OTToDo-" & Row.fldToDoID
        End Get
    End Property

    Public Property ContactID As Integer
        Get
            Return Row.fldToDoContactID
        End Get
        Set(value As Integer)
            Row.fldToDoContactID = value
        End Set
    End Property

    Public Property CreatedBy As Integer
        Get
            Return If(Row.fldToDoEmployeeID, 0)
        End Get
        Set(value As Integer)
            Row.fldToDoEmployeeID = value
        End Set
    End Property

    Public Property ToDoDate As DateTime
        Get
            Return If(Row.fldToDoDate, Utility.NullDate)
        End Get
        Set(value As DateTime)
            Row.fldToDoDate = Utility.DbDate(value)
        End Set
    End Property

    Public Property Completed As Boolean
        Get
            Return Row.fldToDoCompleted
        End Get
        Set(value As Boolean)
            Row.fldToDoCompleted = value
        End Set
    End Property

    Public Property ActualHours As Double?
        Get
            Return Row.fldActualHours
        End Get
        Set(value As Double?)
            Row.fldActualHours = value
        End Set
    End Property

    Public Property BudgetHours As Double?
        Get
            Return Row.fldBudgetHours
        End Get
        Set(value As Double?)
            Row.fldBudgetHours = value
        End Set
    End Property

    Public Property Notes As String
        Get
            Return Row.fldToDoNotes
        End Get
        Set(value As String)
            Row.fldToDoNotes = value
        End Set
    End Property

    Public Property Results As String
        Get
            Return Row.fldToDoResults
        End Get
        Set(value As String)
            Row.fldToDoResults = value
        End Set
    End Property

    Public Property Popup As Boolean
        Get
            Return Row.fldToDoReminderOn
        End Get
        Set(value As Boolean)
            Row.fldToDoReminderOn = value
        End Set
    End Property

    Public Property Priority As String
        Get
            Return TaskPriority.Name(Row.fldToDoPriority)
        End Get
        Set(value As String)
            If value <> TaskPriority.Name(Row.fldToDoPriority) Then Row.fldToDoPriority = TaskPriority.Value(value)
        End Set
    End Property

    Public Property Remind As DateTime
        Get
            Return If(Row.fldRemind, Utility.NullDate)
        End Get
        Set(value As DateTime)
            Row.fldRemind = Utility.DbDate(value)
        End Set
    End Property

    Public Property UniqueID As String
        Get
            Return Row.fldUniqueID
        End Get
        Set(value As String)
            Row.fldUniqueID = value
        End Set
    End Property

    ''' <summary>The to-do's time of day (fldToDoTime; a to-do without one keeps it in fldToDoDate).</summary>
    Public ReadOnly Property ToDoTime As DateTime
        Get
            Return If(Row.fldToDoTime, ToDoDate)
        End Get
    End Property

    Public ReadOnly Property ReminderDateTime As DateTime
        Get
            Return Row.fldRemind.GetValueOrDefault()
        End Get
    End Property

    Public ReadOnly Property ToDoFor As String
        Get
            Return ActivityLookup.Value(ActivityLookup.Contact, Row.fldToDoContactID)
        End Get
    End Property

    ''' <summary>The contact's name under the name the task sync matches Exchange tasks by.</summary>
    Public ReadOnly Property ContactNameString As String
        Get
            Return ToDoFor
        End Get
    End Property

    Public ReadOnly Property PhoneNumber As String
        Get
            Return Row.fldPhoneNumber
        End Get
    End Property

    Public ReadOnly Property ProjectString As String
        Get
            Return ActivityLookup.Value(ActivityLookup.Project, Row.fldToDoProjectID)
        End Get
    End Property

    Public ReadOnly Property EventTypeDescription As String
        Get
            Return ActivityLookup.Value(ActivityLookup.EventType, Row.fldEventTypeID)
        End Get
    End Property

    Public ReadOnly Property CheckListItems As CheckListManager
        Get
            Return If(checkList, (Function() As CheckListManager
                                     checkList = New CheckListManager("ToDo", Row.fldToDoID)
                                     Return checkList
                                 End Function)())
        End Get
    End Property
End Class

Partial Public Class ProjectAssignment
    Private checkList As CheckListManager

    Public ReadOnly Property ID As String
        Get
            Return "OTProjectAssignment-" & Row.fldStatusID
        End Get
    End Property

    Public Property DescriptionID As Integer?
        Get
            Return Row.fldStatusDescriptionID
        End Get
        Set(value As Integer?)
            Row.fldStatusDescriptionID = value
        End Set
    End Property

    Public ReadOnly Property TFEvent As String
        Get
            Return Row.StatusDescription
        End Get
    End Property

    Public Property BeginDate As DateTime?
        Get
            Return Row.fldStatusBeginDate
        End Get
        Set(value As DateTime?)
            Row.fldStatusBeginDate = value
        End Set
    End Property

    Public Property Completed As Boolean
        Get
            Return Row.fldStatusCompleted
        End Get
        Set(value As Boolean)
            Row.fldStatusCompleted = value
        End Set
    End Property

    Public Property CompletedDate As DateTime?
        Get
            Return Row.fldStatusCompletedDate
        End Get
        Set(value As DateTime?)
            Row.fldStatusCompletedDate = value
        End Set
    End Property

    Public Property Note As String
        Get
            Return Row.fldStatusNote
        End Get
        Set(value As String)
            Row.fldStatusNote = value
        End Set
    End Property

    Public Property Popup As Boolean
        Get
            Return Row.fldPopup
        End Get
        Set(value As Boolean)
            Row.fldPopup = value
        End Set
    End Property

    Public Property Priority As String
        Get
            Return TaskPriority.Name(Row.fldPriority)
        End Get
        Set(value As String)
            If value <> TaskPriority.Name(Row.fldPriority) Then Row.fldPriority = TaskPriority.Value(value)
        End Set
    End Property

    Public Property Reminder As DateTime
        Get
            Return If(Row.fldReminder, Utility.NullDate)
        End Get
        Set(value As DateTime)
            Row.fldReminder = Utility.DbDate(value)
        End Set
    End Property

    Public Property TimeActual As Double?
        Get
            Return Row.fldTimeActual
        End Get
        Set(value As Double?)
            Row.fldTimeActual = value
        End Set
    End Property

    Public Property TimeEstimate As Double?
        Get
            Return Row.fldTimeEstimate
        End Get
        Set(value As Double?)
            Row.fldTimeEstimate = value
        End Set
    End Property

    Public ReadOnly Property ProjectID As Integer
        Get
            Return Row.fldProjectID
        End Get
    End Property

    ''' <summary>The project's contact.</summary>
    Public ReadOnly Property ContactID As Integer
        Get
            Return If(ActivityLookup.Value("SELECT fldProjectContactID FROM tblProject WHERE fldProjectID = @id", Row.fldProjectID), 0)
        End Get
    End Property

    Public ReadOnly Property ContactCompanyName As String
        Get
            Return ActivityLookup.Value(ActivityLookup.Contact, ContactID)
        End Get
    End Property

    Public ReadOnly Property ModifiedDate As DateTime?
        Get
            Return Row.ModifiedDate
        End Get
    End Property

    ''' <summary>The step's due date.</summary>
    Public ReadOnly Property EndDate As DateTime?
        Get
            Return Row.fldStatusDueDate
        End Get
    End Property

    ''' <summary>The step keeps its times with its begin and due dates.</summary>
    Public ReadOnly Property BeginTime As DateTime?
        Get
            Return Row.fldStatusBeginDate
        End Get
    End Property

    Public ReadOnly Property EndTime As DateTime?
        Get
            Return Row.fldStatusDueDate
        End Get
    End Property

    Public ReadOnly Property LocationDesc As String
        Get
            Return ActivityLookup.Value(ActivityLookup.Location, Row.fldStatusLocationID)
        End Get
    End Property

    Public ReadOnly Property AssignmentCheckListManager As CheckListManager
        Get
            Return If(checkList, (Function() As CheckListManager
                                     checkList = New CheckListManager("ProjectAssignment", Row.fldStatusID)
                                     Return checkList
                                 End Function)())
        End Get
    End Property
End Class
