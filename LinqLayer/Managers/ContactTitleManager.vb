''' <summary>Contact titles.</summary>
Partial Public Class ContactTitleManager
    Inherits ManagerBase(Of ContactTitle, valTblTitle)

    ''' <summary>Created empty; LoadQuery and AddNew fill it.</summary>
    Public Sub New(loadType As Models.Load_Type)
    End Sub

    Protected Overrides Function Wrap(row As valTblTitle) As ContactTitle
        Return New ContactTitle(row)
    End Function
End Class
