''' <summary>Time cards.</summary>
Partial Public Class TimeCardManager
    Inherits ManagerBase(Of TimeCard, tblTimeCard)

    ''' <summary>Created empty; LoadQuery and AddNew fill it.</summary>
    Public Sub New(loadType As Models.Load_Type)
    End Sub

    Protected Overrides Function Wrap(row As tblTimeCard) As TimeCard
        Return New TimeCard(row)
    End Function
End Class
