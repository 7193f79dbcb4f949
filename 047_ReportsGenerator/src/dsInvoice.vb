''' <summary>Invoice data: the invoice, its aging, expenses and the line items of each invoice layout.</summary>
Partial Public Class dsInvoice
    Inherits DataSet

    Public ReadOnly Property InvoiceData As InvoiceDataDataTable = New InvoiceDataDataTable()
    Public ReadOnly Property Aging As AgingDataTable = New AgingDataTable()
    Public ReadOnly Property Expenses As DataTable = New DataTable("Expenses")
    Public ReadOnly Property DateLineItems As DateLineItemsDataTable = New DateLineItemsDataTable()
    Public ReadOnly Property SummaryDetailLineItems As SummaryDetailLineItemsDataTable = New SummaryDetailLineItemsDataTable()
    Public ReadOnly Property CustomLineItems As CustomLineItemsDataTable = New CustomLineItemsDataTable()
    Public ReadOnly Property SummaryTypeLineItems As DataTable = New DataTable("SummaryTypeLineItems")
    Public ReadOnly Property LegalLetterLineItems As LegalLetterLineItemsDataTable = New LegalLetterLineItemsDataTable()
    Public ReadOnly Property FullLineItems As FullLineItemsDataTable = New FullLineItemsDataTable()
    Public ReadOnly Property PartialLineItems As PartialLineItemsDataTable = New PartialLineItemsDataTable()

    Public Sub New()
        Tables.Add(InvoiceData)
        Tables.Add(Aging)
        Tables.Add(Expenses)
        Tables.Add(DateLineItems)
        Tables.Add(SummaryDetailLineItems)
        Tables.Add(CustomLineItems)
        Tables.Add(SummaryTypeLineItems)
        Tables.Add(LegalLetterLineItems)
        Tables.Add(FullLineItems)
        Tables.Add(PartialLineItems)
    End Sub

    Public Class InvoiceDataDataTable
        Inherits ReportTable(Of InvoiceDataRow)

        Public Sub New()
            MyBase.New("InvoiceData")
        End Sub
    End Class

    Public Class InvoiceDataRow
        Inherits ReportRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class

    Public Class AgingDataTable
        Inherits ReportTable(Of AgingRow)

        Public Sub New()
            MyBase.New("Aging")
            Columns.Add("Aging0to30", GetType(Decimal))
            Columns.Add("Aging31to60", GetType(Decimal))
            Columns.Add("Aging61to90", GetType(Decimal))
            Columns.Add("AgingOver90", GetType(Decimal))
            Columns.Add("AgingTotal", GetType(Decimal))
            Columns.Add("PreviousBalance", GetType(Decimal))
            Columns.Add("Payments", GetType(String))
        End Sub
    End Class

    Public Class AgingRow
        Inherits ReportRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property Aging0to30 As Decimal
            Get
                Return Value(Of Decimal)("Aging0to30")
            End Get
            Set(value As Decimal)
                Me("Aging0to30") = value
            End Set
        End Property

        Public Property Aging31to60 As Decimal
            Get
                Return Value(Of Decimal)("Aging31to60")
            End Get
            Set(value As Decimal)
                Me("Aging31to60") = value
            End Set
        End Property

        Public Property Aging61to90 As Decimal
            Get
                Return Value(Of Decimal)("Aging61to90")
            End Get
            Set(value As Decimal)
                Me("Aging61to90") = value
            End Set
        End Property

        Public Property AgingOver90 As Decimal
            Get
                Return Value(Of Decimal)("AgingOver90")
            End Get
            Set(value As Decimal)
                Me("AgingOver90") = value
            End Set
        End Property

        Public Property AgingTotal As Decimal
            Get
                Return Value(Of Decimal)("AgingTotal")
            End Get
            Set(value As Decimal)
                Me("AgingTotal") = value
            End Set
        End Property

        Public Property PreviousBalance As Decimal
            Get
                Return Value(Of Decimal)("PreviousBalance")
            End Get
            Set(value As Decimal)
                Me("PreviousBalance") = value
            End Set
        End Property

        Public Property Payments As String
            Get
                Return Value(Of String)("Payments")
            End Get
            Set(value As String)
                Me("Payments") = value
            End Set
        End Property
    End Class

    Public Class DateLineItemsDataTable
        Inherits ReportTable(Of DateLineItemsRow)

        Public Sub New()
            MyBase.New("DateLineItems")
        End Sub
    End Class

    Public Class DateLineItemsRow
        Inherits ReportRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class

    Public Class SummaryDetailLineItemsDataTable
        Inherits ReportTable(Of SummaryDetailLineItemsRow)

        Public Sub New()
            MyBase.New("SummaryDetailLineItems")
        End Sub
    End Class

    Public Class SummaryDetailLineItemsRow
        Inherits ReportRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class

    Public Class CustomLineItemsDataTable
        Inherits ReportTable(Of CustomLineItemsRow)

        Public Sub New()
            MyBase.New("CustomLineItems")
        End Sub
    End Class

    Public Class CustomLineItemsRow
        Inherits ReportRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class

    Public Class LegalLetterLineItemsDataTable
        Inherits ReportTable(Of LegalLetterLineItemsRow)

        Public Sub New()
            MyBase.New("LegalLetterLineItems")
        End Sub
    End Class

    Public Class LegalLetterLineItemsRow
        Inherits ReportRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class

    Public Class FullLineItemsDataTable
        Inherits ReportTable(Of FullLineItemsRow)

        Public Sub New()
            MyBase.New("FullLineItems")
        End Sub
    End Class

    Public Class FullLineItemsRow
        Inherits ReportRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class

    Public Class PartialLineItemsDataTable
        Inherits ReportTable(Of PartialLineItemsRow)

        Public Sub New()
            MyBase.New("PartialLineItems")
            Columns.Add("Amount", GetType(Double))
            Columns.Add("Quantity", GetType(Double))
            Columns.Add("Description", GetType(String))
            Columns.Add("GroupID", GetType(Integer))
            Columns.Add("GroupLabel", GetType(String))
        End Sub

        Public Function NewPartialLineItemsRow() As PartialLineItemsRow
            Return CType(NewRow(), PartialLineItemsRow)
        End Function

        Public Sub AddPartialLineItemsRow(row As PartialLineItemsRow)
            Rows.Add(row)
        End Sub
    End Class

    Public Class PartialLineItemsRow
        Inherits ReportRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property Amount As Double
            Get
                Return Value(Of Double)("Amount")
            End Get
            Set(value As Double)
                Me("Amount") = value
            End Set
        End Property

        Public Property Quantity As Double
            Get
                Return Value(Of Double)("Quantity")
            End Get
            Set(value As Double)
                Me("Quantity") = value
            End Set
        End Property

        Public Property Description As String
            Get
                Return Value(Of String)("Description")
            End Get
            Set(value As String)
                Me("Description") = value
            End Set
        End Property

        Public Property GroupID As Integer
            Get
                Return Value(Of Integer)("GroupID")
            End Get
            Set(value As Integer)
                Me("GroupID") = value
            End Set
        End Property

        Public Property GroupLabel As String
            Get
                Return Value(Of String)("GroupLabel")
            End Get
            Set(value As String)
                Me("GroupLabel") = value
            End Set
        End Property
    End Class
End Class
