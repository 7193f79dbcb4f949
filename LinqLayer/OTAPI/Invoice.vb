Imports System.Net
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Json

' Pay Now on invoices: the invoice's Pay Now token (DDL in Schema/otapi.sql) and the APX payment service that says
' whether its link has been paid (048 OTAPI.Module records the payment then).
Partial Public Class tblInvoice
    ''' <summary>The token of the invoice's Pay Now link on APX.</summary>
    <Column(DbType:="NVarChar(100) NULL")>
    Public Property fldAPXPayNowToken As String

    ''' <summary>The payment made on the Pay Now link has been recorded.</summary>
    <Column(DbType:="Bit NOT NULL")>
    Public Property fldAPXPayNowIsPaid As Boolean
End Class

Partial Public Class Invoice
    Public ReadOnly Property PayNowToken As String
        Get
            Return Row.fldAPXPayNowToken
        End Get
    End Property

    ''' <summary>The payment made on the invoice's Pay Now link has been recorded.</summary>
    Public ReadOnly Property PayNowIsPaid As Boolean
        Get
            Return Row.fldAPXPayNowIsPaid
        End Get
    End Property
End Class

''' <summary>The state of a Pay Now link: "Paid" or "Unpaid", with the payments made on it.</summary>
Partial Public Class APXPayNowStatusResponse
    Public Property Status As String
    Public Property Item As List(Of PaymentStatusItemResponse)
End Class

Partial Public Class APXPayNowHistoryResponse
    Public Property Item As List(Of PaymentStatusItemResponse)
End Class

''' <summary>
''' Client of the APX payment service's Pay Now links, at the main company's APX address (tblMyCompanyInfo2.fldAPXURL):
''' GET &lt;address&gt;paynow/&lt;token&gt;/status and .../history answer JSON, dates as yyyy-MM-ddTHH:mm:ss.
''' </summary>
Partial Public Class APXPayNow
    Private ReadOnly address As String = MyCompany.Cache(-1).MyCompany2.APXURL

    Public Function IsPaid(token As String) As Boolean
        Return GetPaymentStatus(token).Status = "Paid"
    End Function

    Public Function GetPaymentStatus(token As String) As APXPayNowStatusResponse
        Return Fetch(Of APXPayNowStatusResponse)(token, "status")
    End Function

    Public Function GetPaymentHistory(token As String) As APXPayNowHistoryResponse
        Return Fetch(Of APXPayNowHistoryResponse)(token, "history")
    End Function

    Private Function Fetch(Of T)(token As String, what As String) As T
        Dim serializer As New DataContractJsonSerializer(GetType(T), New DataContractJsonSerializerSettings With {
            .DateTimeFormat = New DateTimeFormat("yyyy-MM-ddTHH:mm:ss")})
        Using client As New WebClient()
            Dim body = client.DownloadData(address.TrimEnd("/"c) & "/paynow/" & Uri.EscapeDataString(token) & "/" & what)
            Using stream As New MemoryStream(body)
                Return CType(serializer.ReadObject(stream), T)
            End Using
        End Using
    End Function
End Class
