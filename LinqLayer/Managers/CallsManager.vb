''' <summary>Calls.</summary>
Partial Public Class CallsManager
    Inherits ManagerBase(Of Calls, tblCall)

    ''' <summary>Created empty; LoadQuery and AddNew fill it.</summary>
    Public Sub New(loadType As Models.Load_Type)
    End Sub

    Protected Overrides Function Wrap(row As tblCall) As Calls
        Return New Calls(row)
    End Function
End Class
