''' <summary>Invoice reconciliation data (invoices), filled by the report's query.</summary>
Partial Public Class dsInvoiceReconciliation
    Inherits DataSet

    Public ReadOnly Property invoices As invoicesDataTable = New invoicesDataTable()

    Public Sub New()
        Tables.Add(invoices)
    End Sub

    Public Class invoicesDataTable
        Inherits ReportTable(Of invoicesRow)

        Public Sub New()
            MyBase.New("invoices")
        End Sub
    End Class

    Public Class invoicesRow
        Inherits ReportRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property Note As String
            Get
                Return Value(Of String)("Note")
            End Get
            Set(value As String)
                Me("Note") = value
            End Set
        End Property
    End Class
End Class
