''' <summary>Employees.</summary>
Partial Public Class EmployeeManager
    Inherits ManagerBase(Of Employee, tblEmployee)

    ''' <summary>Created empty; LoadQuery and AddNew fill it.</summary>
    Public Sub New(loadType As Models.Load_Type)
    End Sub

    Protected Overrides Function Wrap(row As tblEmployee) As Employee
        Return New Employee(row)
    End Function
End Class
