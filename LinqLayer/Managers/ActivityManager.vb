''' <summary>Activities.</summary>
Partial Public Class ActivityManager
    Inherits ManagerBase(Of Activity, tblCurrentEvent)

    ''' <summary>Created empty; LoadQuery and AddNew fill it.</summary>
    Public Sub New(loadType As Models.Load_Type)
    End Sub

    Protected Overrides Function Wrap(row As tblCurrentEvent) As Activity
        Return New Activity(row)
    End Function
End Class
