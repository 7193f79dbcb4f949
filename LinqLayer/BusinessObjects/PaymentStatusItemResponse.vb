''' <summary>One payment of a Pay Now link, as the payment service reports it.</summary>
Partial Public Class PaymentStatusItemResponse
    Public Property Amount As Decimal
    Public Property PaymentDate As DateTime
    Public Property TransactionId As String
End Class
