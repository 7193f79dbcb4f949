''' <summary>Event locations.</summary>
Partial Public Class EventLocationManager
    Inherits ManagerBase(Of EventLocation, valTblLocation)

    ''' <summary>Created empty; LoadQuery and AddNew fill it.</summary>
    Public Sub New()
    End Sub

    Protected Overrides Function Wrap(row As valTblLocation) As EventLocation
        Return New EventLocation(row)
    End Function
End Class
