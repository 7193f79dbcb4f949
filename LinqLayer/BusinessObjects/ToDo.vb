''' <summary>A task for a contact.</summary>
Partial Public Class ToDo
    Inherits BusinessObject(Of tblToDo)

    Public Sub New(row As tblToDo)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property ToDoTable As tblToDo
        Get
            Return Row
        End Get
    End Property

    Public ReadOnly Property ToDoID As Integer
        Get
            Return Row.fldToDoID
        End Get
    End Property
End Class
