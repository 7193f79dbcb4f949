' cytelor (052/054): the managers as cytelor's DbContext opens them (a query on the manager's own context, or an ID).
Imports System.Data.SqlClient

Partial Public Class ContactManager
    Implements IManagerObject(Of Contact)

    ''' <summary>The rows the query gives on this manager's context.</summary>
    Public Sub New(query As Func(Of PelriNorDataContext, IQueryable(Of tblContact)))
        AddRange(query(db).ToList().Select(AddressOf Wrap))
    End Sub
End Class

Partial Public Class EmployeeManager
    Implements IManagerObject(Of Employee)

    ''' <summary>The rows the query gives on this manager's context.</summary>
    Public Sub New(query As Func(Of PelriNorDataContext, IQueryable(Of tblEmployee)))
        AddRange(query(db).ToList().Select(AddressOf Wrap))
    End Sub

    Public Sub New(employeeID As Integer)
        Me.New(Function(d) d.tblEmployees.Where(Function(x) x.fldEmployeeID = employeeID))
    End Sub

    ''' <summary>Every employee (currentOnly: those still employed).</summary>
    Public Sub New(currentOnly As Boolean)
        Me.New(Function(d) d.tblEmployees.Where(Function(x) Not currentOnly OrElse x.fldCurrentEmployee))
    End Sub
End Class

Partial Public Class ProjectManager
    Implements IManagerObject(Of Project)

    ''' <summary>The rows the query gives on this manager's context.</summary>
    Public Sub New(query As Func(Of PelriNorDataContext, IQueryable(Of tblProject)))
        AddRange(query(db).ToList().Select(AddressOf Wrap))
    End Sub

    ''' <summary>The project with the ID (the Byte only tells this constructor from the contact's).</summary>
    Public Sub New(projectID As Integer, byID As Byte)
        Me.New(Function(d) d.tblProjects.Where(Function(x) x.fldProjectID = projectID))
    End Sub

    ''' <summary>The contact's projects (openOnly: those not completed).</summary>
    Public Sub New(contactID As Integer, openOnly As Boolean)
        Me.New(Function(d) d.tblProjects.Where(Function(x) x.fldProjectContactID = contactID AndAlso (Not openOnly OrElse Not x.fldProjectCompleted)))
    End Sub
End Class

Partial Public Class TimeCardManager
    Implements IManagerObject(Of TimeCard)

    ''' <summary>The rows the query gives on this manager's context.</summary>
    Public Sub New(query As Func(Of PelriNorDataContext, IQueryable(Of tblTimeCard)))
        AddRange(query(db).ToList().Select(AddressOf Wrap))
    End Sub

    ''' <summary>The employee's time cards (-1: none, for adding).</summary>
    Public Sub New(employeeID As Integer)
        Me.New(Function(d) d.tblTimeCards.Where(Function(x) x.fldTimeCardEmployeeID = employeeID))
    End Sub

    ''' <summary>The employee's time cards of the day.</summary>
    Public Sub New(employeeID As Integer, day As DateTime)
        Me.New(Function(d) d.tblTimeCards.Where(Function(x) x.fldTimeCardEmployeeID = employeeID AndAlso x.fldTimeCardDate >= day.Date AndAlso x.fldTimeCardDate < day.Date.AddDays(1)))
    End Sub
End Class

Partial Public Class ScheduleManager
    Implements IManagerObject(Of Schedule)

    ''' <summary>The rows the query gives on this manager's context.</summary>
    Public Sub New(query As Func(Of PelriNorDataContext, IQueryable(Of tblSchedule)))
        AddRange(query(db).ToList().Select(AddressOf Wrap))
    End Sub

    Public Enum ID_Type
        ScheduleID
    End Enum

    Public Sub New(id As Integer, idType As ID_Type)
        Me.New(Function(d) d.tblSchedules.Where(Function(x) x.fldScheduleID = id))
    End Sub

    ''' <summary>The event with the ID (-1: none, for adding).</summary>
    Public Sub New(scheduleID As Integer)
        Me.New(scheduleID, ID_Type.ScheduleID)
    End Sub
End Class

Partial Public Class InvoiceManager
    Implements IManagerObject(Of Invoice)

    ''' <summary>The rows the query gives on this manager's context.</summary>
    Public Sub New(query As Func(Of PelriNorDataContext, IQueryable(Of tblInvoice)))
        AddRange(query(db).ToList().Select(AddressOf Wrap))
    End Sub

    Public Enum Optimization_Type
        Minimal
    End Enum

    Public Sub New(invoiceIDs As List(Of Integer), optimization As Optimization_Type)
        Me.New(Function(d) d.tblInvoices.Where(Function(x) invoiceIDs.Contains(x.fldInvoiceID)))
    End Sub
End Class

