' cytelor (052/054): staff availability patterns.
''' <summary>Row of dbo.StaffAvailability: a recurring pattern of an employee's availability.</summary>
<Table(Name:="dbo.StaffAvailability")>
Partial Public Class tblStaffAvailability
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property AvailabilityID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property EmployeeID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property DayOfMonth As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property DayOfWeekMask As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property Duration As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property Instance As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property Interval As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property MonthOfYear As Integer
    <Column(DbType:="DateTime NOT NULL")>
    Public Property PatternStartDate As DateTime
    <Column(DbType:="DateTime NULL")>
    Public Property PatternEndDate As DateTime?
    <Column(DbType:="Int NOT NULL")>
    Public Property RecurrenceType As Integer
    <Column(DbType:="DateTime NOT NULL")>
    Public Property StartTime As DateTime
End Class

''' <summary>Row of dbo.StaffAvailabilityException: one occurrence of a pattern moved or deleted.</summary>
<Table(Name:="dbo.StaffAvailabilityException")>
Partial Public Class tblStaffAvailabilityException
    <Column(DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True, AutoSync:=AutoSync.OnInsert)>
    Public Property ExceptionID As Integer
    <Column(DbType:="Int NOT NULL")>
    Public Property AvailabilityID As Integer
    <Column(DbType:="DateTime NOT NULL")>
    Public Property OriginalDate As DateTime
    <Column(DbType:="DateTime NULL")>
    Public Property OccurrenceDate As DateTime?
    <Column(DbType:="DateTime NULL")>
    Public Property StartTime As DateTime?
    <Column(DbType:="Int NULL")>
    Public Property Duration As Integer?
    <Column(DbType:="Bit NOT NULL")>
    Public Property IsDeleted As Boolean
End Class

''' <summary>A recurring availability pattern with its exceptions.</summary>
Partial Public Class StaffAvailability
    Inherits BusinessObject(Of tblStaffAvailability)

    Public Sub New(row As tblStaffAvailability)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property AvailabilityID As Integer
        Get
            Return Row.AvailabilityID
        End Get
    End Property
    Public Property EmployeeID As Integer
        Get
            Return Row.EmployeeID
        End Get
        Set(value As Integer)
            Row.EmployeeID = value
        End Set
    End Property
    Public Property DayOfMonth As Integer
        Get
            Return Row.DayOfMonth
        End Get
        Set(value As Integer)
            Row.DayOfMonth = value
        End Set
    End Property
    Public Property DayOfWeekMask As Integer
        Get
            Return Row.DayOfWeekMask
        End Get
        Set(value As Integer)
            Row.DayOfWeekMask = value
        End Set
    End Property
    Public Property Duration As Integer
        Get
            Return Row.Duration
        End Get
        Set(value As Integer)
            Row.Duration = value
        End Set
    End Property
    Public Property Instance As Integer
        Get
            Return Row.Instance
        End Get
        Set(value As Integer)
            Row.Instance = value
        End Set
    End Property
    Public Property Interval As Integer
        Get
            Return Row.Interval
        End Get
        Set(value As Integer)
            Row.Interval = value
        End Set
    End Property
    Public Property MonthOfYear As Integer
        Get
            Return Row.MonthOfYear
        End Get
        Set(value As Integer)
            Row.MonthOfYear = value
        End Set
    End Property
    Public Property PatternStartDate As DateTime
        Get
            Return Row.PatternStartDate
        End Get
        Set(value As DateTime)
            Row.PatternStartDate = value
        End Set
    End Property
    Public Property PatternEndDate As DateTime?
        Get
            Return Row.PatternEndDate
        End Get
        Set(value As DateTime?)
            Row.PatternEndDate = value
        End Set
    End Property
    Public Property RecurrenceType As Integer
        Get
            Return Row.RecurrenceType
        End Get
        Set(value As Integer)
            Row.RecurrenceType = value
        End Set
    End Property
    Public Property StartTime As DateTime
        Get
            Return Row.StartTime
        End Get
        Set(value As DateTime)
            Row.StartTime = value
        End Set
    End Property

    Public ReadOnly Property Exceptions As New List(Of StaffAvailabilityException)
End Class

''' <summary>An exception to an availability pattern.</summary>
Partial Public Class StaffAvailabilityException
    Inherits BusinessObject(Of tblStaffAvailabilityException)

    Public Sub New(row As tblStaffAvailabilityException)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property ExceptionID As Integer
        Get
            Return Row.ExceptionID
        End Get
    End Property
    Public Property AvailabilityID As Integer
        Get
            Return Row.AvailabilityID
        End Get
        Set(value As Integer)
            Row.AvailabilityID = value
        End Set
    End Property
    Public Property OriginalDate As DateTime
        Get
            Return Row.OriginalDate
        End Get
        Set(value As DateTime)
            Row.OriginalDate = value
        End Set
    End Property
    Public Property OccurrenceDate As DateTime?
        Get
            Return Row.OccurrenceDate
        End Get
        Set(value As DateTime?)
            Row.OccurrenceDate = value
        End Set
    End Property
    Public Property StartTime As DateTime?
        Get
            Return Row.StartTime
        End Get
        Set(value As DateTime?)
            Row.StartTime = value
        End Set
    End Property
    Public Property Duration As Integer?
        Get
            Return Row.Duration
        End Get
        Set(value As Integer?)
            Row.Duration = value
        End Set
    End Property
    Public Property IsDeleted As Boolean
        Get
            Return Row.IsDeleted
        End Get
        Set(value As Boolean)
            Row.IsDeleted = value
        End Set
    End Property
End Class

Partial Public Class StaffAvailabilityManager
    Inherits ManagerBase(Of StaffAvailability, tblStaffAvailability)
    Implements IManagerObject(Of StaffAvailability)

    ''' <summary>The employee's patterns, each with its exceptions.</summary>
    Public Sub New(employeeID As Integer)
        LoadQuery(Function(d) d.tblStaffAvailabilities.Where(Function(x) x.EmployeeID = employeeID))
        For Each pattern In Me
            Dim id = pattern.AvailabilityID
            pattern.Exceptions.AddRange(db.tblStaffAvailabilityExceptions.Where(Function(x) x.AvailabilityID = id).ToList().Select(Function(r) New StaffAvailabilityException(r)))
        Next
    End Sub

    Protected Overrides Function Wrap(row As tblStaffAvailability) As StaffAvailability
        Return New StaffAvailability(row)
    End Function
End Class

Partial Public Class PelriNorDataContext
    Public ReadOnly Property tblStaffAvailabilities As Table(Of tblStaffAvailability)
        Get
            Return GetTable(Of tblStaffAvailability)()
        End Get
    End Property
    Public ReadOnly Property tblStaffAvailabilityExceptions As Table(Of tblStaffAvailabilityException)
        Get
            Return GetTable(Of tblStaffAvailabilityException)()
        End Get
    End Property
End Class
