''' <summary>A staff member.</summary>
Partial Public Class Employee
    Inherits BusinessObject(Of tblEmployee)

    Public Sub New(row As tblEmployee)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property EmployeeTable As tblEmployee
        Get
            Return Row
        End Get
    End Property

    Public ReadOnly Property EmployeeID As Integer
        Get
            Return Row.fldEmployeeID
        End Get
    End Property
End Class
