''' <summary>To-dos.</summary>
Partial Public Class ToDoManager
    Inherits ManagerBase(Of ToDo, tblToDo)

    ''' <summary>Created empty; LoadQuery and AddNew fill it.</summary>
    Public Sub New()
    End Sub

    Protected Overrides Function Wrap(row As tblToDo) As ToDo
        Return New ToDo(row)
    End Function
End Class
