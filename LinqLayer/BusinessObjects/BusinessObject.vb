''' <summary>
''' A business object wraps one row of its table; the row is what the manager inserts, updates and deletes.
''' NeedSave is set on new objects and cleared when they are saved.
''' </summary>
Public MustInherit Class BusinessObject(Of TRow As Class)
    Friend Row As TRow

    Protected Sub New(row As TRow)
        Me.Row = row
    End Sub

    Public Property NeedSave As Boolean

    ''' <summary>True until the row has been inserted.</summary>
    Public Property IsNew As Boolean
End Class
