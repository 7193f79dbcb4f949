''' <summary>Payments.</summary>
Partial Public Class PaymentManager
    Inherits ManagerBase(Of Payment, tblPayment)

    ''' <summary>Created empty; LoadQuery and AddNew fill it.</summary>
    Public Sub New(loadType As Models.Load_Type)
    End Sub

    Protected Overrides Function Wrap(row As tblPayment) As Payment
        Return New Payment(row)
    End Function
End Class
