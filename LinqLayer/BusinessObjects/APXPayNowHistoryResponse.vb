''' <summary>The payment history of a Pay Now link, as the payment service reports it.</summary>
Partial Public Class APXPayNowHistoryResponse
End Class
