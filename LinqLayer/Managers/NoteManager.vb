''' <summary>Notes. Existing notes are locked: changes to them are written only while IsEditable is set.</summary>
Partial Public Class NoteManager
    Inherits ManagerBase(Of Note, tblNote)

    ''' <summary>Created empty; LoadQuery and AddNew fill it.</summary>
    Public Sub New(loadType As Models.Load_Type)
    End Sub

    Public Property IsEditable As Boolean

    Protected Overrides Function Wrap(row As tblNote) As Note
        Return New Note(row)
    End Function

    Public Overrides Sub Save(item As Note)
        CheckEditable()
        MyBase.Save(item)
    End Sub

    Public Overrides Sub Save()
        CheckEditable()
        MyBase.Save()
    End Sub

    Private Sub CheckEditable()
        If Not IsEditable AndAlso db.GetChangeSet().Updates.Count > 0 Then
            Throw New InvalidOperationException("Notes are locked: set IsEditable before changing a saved note.")
        End If
    End Sub
End Class
