''' <summary>Report data (payments), filled by the report's query.</summary>
Partial Public Class dsARReconciliationSummaryAppliedPaymentsSub
    Inherits DataSet

    Public ReadOnly Property payments As DataTable = New DataTable("payments")

    Public Sub New()
        Tables.Add(payments)
    End Sub
End Class
