''' <summary>Event (appointment) types.</summary>
Partial Public Class EventTypeManager
    Inherits ManagerBase(Of EventType, valTblScheduleColor)

    ''' <summary>Created empty; LoadQuery and AddNew fill it.</summary>
    Public Sub New()
    End Sub

    Protected Overrides Function Wrap(row As valTblScheduleColor) As EventType
        Return New EventType(row)
    End Function
End Class
