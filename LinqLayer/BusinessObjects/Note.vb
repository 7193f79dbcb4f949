''' <summary>A note on a contact.</summary>
Partial Public Class Note
    Inherits BusinessObject(Of tblNote)

    Public Sub New(row As tblNote)
        MyBase.New(row)
    End Sub

    Public ReadOnly Property NoteTable As tblNote
        Get
            Return Row
        End Get
    End Property

    Public ReadOnly Property NoteID As Integer
        Get
            Return Row.fldNoteID
        End Get
    End Property
End Class
