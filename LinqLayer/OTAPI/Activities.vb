' The columns and members of calls, notes and to-dos that 048 OTAPI.Module reads and writes (DDL in
' Schema/otapi.sql). Each row knows its contact, whose external identifier and name the mobile app shows.
Partial Public Class tblCall
    Private _tblContact As EntityRef(Of tblContact)

    <Column(DbType:="Int NULL")>
    Public Property fldFor As Integer?
    <Column(DbType:="NVarChar(30) NULL")>
    Public Property fldPhoneNumber As String
    <Column(DbType:="Int NULL")>
    Public Property fldEventTypeID As Integer?
    <Column(DbType:="NVarChar(MAX) NULL", UpdateCheck:=UpdateCheck.Never)>
    Public Property fldNotes As String
    <Column(DbType:="NVarChar(MAX) NULL", UpdateCheck:=UpdateCheck.Never)>
    Public Property fldCallResults As String
    ''' <summary>The call is on the activity list.</summary>
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldTaskList As Boolean
    <Column(DbType:="Int NULL")>
    Public Property fldCallActivityValue As Integer?
    <Column(DbType:="Int NULL")>
    Public Property fldCallActivityUnit As Integer?
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldCallPopup As Boolean
    <Column(DbType:="Int NULL")>
    Public Property fldCallReminderValue As Integer?
    <Column(DbType:="Int NULL")>
    Public Property fldCallReminderUnit As Integer?
    <Column(DbType:="Float NULL")>
    Public Property fldBudgetHours As Double?
    <Column(DbType:="Float NULL")>
    Public Property fldActualHours As Double?
    <Column(DbType:="Int NULL")>
    Public Property fldPriority As Integer?
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldCompleted As Boolean
    <Column(DbType:="DateTime NULL")>
    Public Property fldCallDateCompleted As DateTime?
    <Column(DbType:="DateTime NULL")>
    Public Property fldCreatedDate As DateTime?
    <Column(DbType:="DateTime NULL")>
    Public Property fldModifiedDate As DateTime?

    <Association(Name:="tblContact_tblCall", Storage:="_tblContact", ThisKey:="fldContactID", OtherKey:="fldContactID", IsForeignKey:=True)>
    Public Property tblContact As tblContact
        Get
            Return _tblContact.Entity
        End Get
        Set(value As tblContact)
            _tblContact.Entity = value
        End Set
    End Property
End Class

Partial Public Class tblNote
    Private _tblContact As EntityRef(Of tblContact)

    <Column(DbType:="Int NULL")>
    Public Property fldEmployeeID As Integer?
    <Column(DbType:="Int NULL")>
    Public Property EventTypeID As Integer?
    <Column(DbType:="NVarChar(MAX) NULL", UpdateCheck:=UpdateCheck.Never)>
    Public Property fldNoteMemo As String
    ''' <summary>The note is on the activity list (of ActivityListEmployeeID).</summary>
    <Column(DbType:="Bit NOT NULL")>
    Public Property ReminderOn As Boolean
    <Column(DbType:="Int NULL")>
    Public Property ActivityValue As Integer?
    <Column(DbType:="Int NULL")>
    Public Property ActivityUnit As Integer?
    <Column(DbType:="Int NULL")>
    Public Property ActivityListEmployeeID As Integer?
    <Column(DbType:="Bit NOT NULL")>
    Public Property Completed As Boolean
    <Column(DbType:="DateTime NULL")>
    Public Property CompletedDate As DateTime?
    <Column(DbType:="DateTime NULL")>
    Public Property fldCreatedDate As DateTime?
    <Column(DbType:="DateTime NULL")>
    Public Property fldModifiedDate As DateTime?

    <Association(Name:="tblContact_tblNote", Storage:="_tblContact", ThisKey:="fldContactID", OtherKey:="fldContactID", IsForeignKey:=True)>
    Public Property tblContact As tblContact
        Get
            Return _tblContact.Entity
        End Get
        Set(value As tblContact)
            _tblContact.Entity = value
        End Set
    End Property
End Class

Partial Public Class tblToDo
    Private _tblContact As EntityRef(Of tblContact)

    <Column(DbType:="DateTime NULL")>
    Public Property fldToDoDate As DateTime?
    <Column(DbType:="NVarChar(30) NULL")>
    Public Property fldPhoneNumber As String
    <Column(DbType:="Int NULL")>
    Public Property fldEventTypeID As Integer?
    <Column(DbType:="NVarChar(MAX) NULL", UpdateCheck:=UpdateCheck.Never)>
    Public Property fldToDoNotes As String
    <Column(DbType:="NVarChar(MAX) NULL", UpdateCheck:=UpdateCheck.Never)>
    Public Property fldToDoResults As String
    ''' <summary>The to-do is on the activity list.</summary>
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldToDoReminderOn As Boolean
    <Column(DbType:="Int NULL")>
    Public Property fldActivityValue As Integer?
    <Column(DbType:="Int NULL")>
    Public Property fldActivityUnit As Integer?
    <Column(DbType:="Float NULL")>
    Public Property fldBudgetHours As Double?
    <Column(DbType:="Float NULL")>
    Public Property fldActualHours As Double?
    <Column(DbType:="Int NULL")>
    Public Property fldToDoPriority As Integer?
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldToDoCompleted As Boolean
    <Column(DbType:="DateTime NULL")>
    Public Property fldToDoDateCompleted As DateTime?
    <Column(DbType:="DateTime NULL")>
    Public Property fldCreatedDate As DateTime?
    <Column(DbType:="DateTime NULL")>
    Public Property fldModifiedDate As DateTime?

    <Association(Name:="tblContact_tblToDo", Storage:="_tblContact", ThisKey:="fldToDoContactID", OtherKey:="fldContactID", IsForeignKey:=True)>
    Public Property tblContact As tblContact
        Get
            Return _tblContact.Entity
        End Get
        Set(value As tblContact)
            _tblContact.Entity = value
        End Set
    End Property
End Class

Partial Public Class Calls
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
End Class

Partial Public Class Note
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
End Class

Partial Public Class ToDo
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
End Class
