''' <summary>Billing detail of an invoice (items), filled by the report's query.</summary>
Partial Public Class dsInvoiceBillingDetail
    Inherits DataSet

    Public ReadOnly Property items As DataTable = New DataTable("items")

    Public Sub New()
        Tables.Add(items)
    End Sub
End Class
