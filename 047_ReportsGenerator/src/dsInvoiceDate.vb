Option Strict Off
Option Explicit On

' Completes the typed DataSet dsInvoiceDate: the members its designer fragments use that no fragment declares.
Partial Public Class dsInvoiceDate
    Inherits DataSet

    Public ReadOnly Property InvoiceData As InvoiceDataDataTable = New InvoiceDataDataTable()
    Public ReadOnly Property LineItems As LineItemsDataTable = New LineItemsDataTable()

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "dsInvoiceDate"
        Tables.Add(Me.InvoiceData)
        Tables.Add(Me.LineItems)
    End Sub

    Partial Public Class InvoiceDataDataTable
        Public Sub New()
            Me.TableName = "InvoiceData"
            Me.InitClass()
        End Sub

        Private columnfldInvoiceDate As DataColumn
        Public ReadOnly Property fldInvoiceDateColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceDate
            End Get
        End Property
        Private columnfldInvoicePrintInvoiceNumber As DataColumn
        Public ReadOnly Property fldInvoicePrintInvoiceNumberColumn() As DataColumn
            Get
                Return Me.columnfldInvoicePrintInvoiceNumber
            End Get
        End Property
        Private columnfldInvoiceTypeNewID As DataColumn
        Public ReadOnly Property fldInvoiceTypeNewIDColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceTypeNewID
            End Get
        End Property
        Private columnfldInvoiceAmount As DataColumn
        Public ReadOnly Property fldInvoiceAmountColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceAmount
            End Get
        End Property
        Private columnfldInvoiceNumber As DataColumn
        Public ReadOnly Property fldInvoiceNumberColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceNumber
            End Get
        End Property
        Private columnfldInvoiceBillingHeading As DataColumn
        Public ReadOnly Property fldInvoiceBillingHeadingColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceBillingHeading
            End Get
        End Property
        Private columnPaymentCouponLocation As DataColumn
        Public ReadOnly Property PaymentCouponLocationColumn() As DataColumn
            Get
                Return Me.columnPaymentCouponLocation
            End Get
        End Property
        Private columnfldInvoiceStatusID As DataColumn
        Public ReadOnly Property fldInvoiceStatusIDColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceStatusID
            End Get
        End Property
        Private columnfldInvoiceBillingAddress As DataColumn
        Public ReadOnly Property fldInvoiceBillingAddressColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceBillingAddress
            End Get
        End Property
        Private columnfldLetterHeadGraphic As DataColumn
        Public ReadOnly Property fldLetterHeadGraphicColumn() As DataColumn
            Get
                Return Me.columnfldLetterHeadGraphic
            End Get
        End Property
        Private columnfldInvoiceBodyPageHeader As DataColumn
        Public ReadOnly Property fldInvoiceBodyPageHeaderColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceBodyPageHeader
            End Get
        End Property
        Private columnfldInvoiceBodyPageFooter As DataColumn
        Public ReadOnly Property fldInvoiceBodyPageFooterColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceBodyPageFooter
            End Get
        End Property
        Private columnfldInvoicePrintAccountNumber As DataColumn
        Public ReadOnly Property fldInvoicePrintAccountNumberColumn() As DataColumn
            Get
                Return Me.columnfldInvoicePrintAccountNumber
            End Get
        End Property
        Private columnfldInvoiceSupressReviewWatermark As DataColumn
        Public ReadOnly Property fldInvoiceSupressReviewWatermarkColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceSupressReviewWatermark
            End Get
        End Property
        Private columnfldInvoiceSuppressPaidInFullWatermark As DataColumn
        Public ReadOnly Property fldInvoiceSuppressPaidInFullWatermarkColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceSuppressPaidInFullWatermark
            End Get
        End Property
        Private columnfldAccountNumber As DataColumn
        Public ReadOnly Property fldAccountNumberColumn() As DataColumn
            Get
                Return Me.columnfldAccountNumber
            End Get
        End Property
        Private columnfldInvoiceIncludeBillingHeading As DataColumn
        Public ReadOnly Property fldInvoiceIncludeBillingHeadingColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceIncludeBillingHeading
            End Get
        End Property
        Private columnfldInvoiceIncludeBillingClosing As DataColumn
        Public ReadOnly Property fldInvoiceIncludeBillingClosingColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceIncludeBillingClosing
            End Get
        End Property
        Private columnfldInvoiceIncludeLine As DataColumn
        Public ReadOnly Property fldInvoiceIncludeLineColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceIncludeLine
            End Get
        End Property
        Private columnfldInvoiceSummaryAmount As DataColumn
        Public ReadOnly Property fldInvoiceSummaryAmountColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceSummaryAmount
            End Get
        End Property
        Private columnfldInvoiceDiscount As DataColumn
        Public ReadOnly Property fldInvoiceDiscountColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceDiscount
            End Get
        End Property
        Private columnSalesTaxAmount As DataColumn
        Public ReadOnly Property SalesTaxAmountColumn() As DataColumn
            Get
                Return Me.columnSalesTaxAmount
            End Get
        End Property
        Private columnfldInvoiceExpenseOverrideAmount As DataColumn
        Public ReadOnly Property fldInvoiceExpenseOverrideAmountColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceExpenseOverrideAmount
            End Get
        End Property
        Private columnfldFinanceChargeAmount As DataColumn
        Public ReadOnly Property fldFinanceChargeAmountColumn() As DataColumn
            Get
                Return Me.columnfldFinanceChargeAmount
            End Get
        End Property
        Private columnfldInvoiceFirstPageFooter As DataColumn
        Public ReadOnly Property fldInvoiceFirstPageFooterColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceFirstPageFooter
            End Get
        End Property
        Private columnfldInvoiceDiscountDesc As DataColumn
        Public ReadOnly Property fldInvoiceDiscountDescColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceDiscountDesc
            End Get
        End Property
        Private columnSalesTaxDescription As DataColumn
        Public ReadOnly Property SalesTaxDescriptionColumn() As DataColumn
            Get
                Return Me.columnSalesTaxDescription
            End Get
        End Property
        Private columnfldInvoiceExpenseOverrideDesc As DataColumn
        Public ReadOnly Property fldInvoiceExpenseOverrideDescColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceExpenseOverrideDesc
            End Get
        End Property
        Private columnHasExpense As DataColumn
        Public ReadOnly Property HasExpenseColumn() As DataColumn
            Get
                Return Me.columnHasExpense
            End Get
        End Property
        Private columnHasMileage As DataColumn
        Public ReadOnly Property HasMileageColumn() As DataColumn
            Get
                Return Me.columnHasMileage
            End Get
        End Property
        Private columnExpenseTotal As DataColumn
        Public ReadOnly Property ExpenseTotalColumn() As DataColumn
            Get
                Return Me.columnExpenseTotal
            End Get
        End Property
        Private columnfldLateChargeDescription As DataColumn
        Public ReadOnly Property fldLateChargeDescriptionColumn() As DataColumn
            Get
                Return Me.columnfldLateChargeDescription
            End Get
        End Property
        Private columnfldInvoiceTotalLineDescription As DataColumn
        Public ReadOnly Property fldInvoiceTotalLineDescriptionColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceTotalLineDescription
            End Get
        End Property
        Private columnInvoiceTotal As DataColumn
        Public ReadOnly Property InvoiceTotalColumn() As DataColumn
            Get
                Return Me.columnInvoiceTotal
            End Get
        End Property
        Private columnfldInvoiceUnderlineTotal As DataColumn
        Public ReadOnly Property fldInvoiceUnderlineTotalColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceUnderlineTotal
            End Get
        End Property
        Private columnfldInvoicePrintPrevBalancePayment As DataColumn
        Public ReadOnly Property fldInvoicePrintPrevBalancePaymentColumn() As DataColumn
            Get
                Return Me.columnfldInvoicePrintPrevBalancePayment
            End Get
        End Property
        Private columnfldInvoiceDblUnderline As DataColumn
        Public ReadOnly Property fldInvoiceDblUnderlineColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceDblUnderline
            End Get
        End Property
        Private columnfldInvoiceLblPreviousBalanceDesc As DataColumn
        Public ReadOnly Property fldInvoiceLblPreviousBalanceDescColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceLblPreviousBalanceDesc
            End Get
        End Property
        Private columnfldInvoiceLblPaymentDesc As DataColumn
        Public ReadOnly Property fldInvoiceLblPaymentDescColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceLblPaymentDesc
            End Get
        End Property
        Private columnfldInvoiceLblTotalBalanceDueDesc As DataColumn
        Public ReadOnly Property fldInvoiceLblTotalBalanceDueDescColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceLblTotalBalanceDueDesc
            End Get
        End Property
        Private columnfldInvoiceBillingClosing As DataColumn
        Public ReadOnly Property fldInvoiceBillingClosingColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceBillingClosing
            End Get
        End Property
        Private columnfldInvoiceID As DataColumn
        Public ReadOnly Property fldInvoiceIDColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceID
            End Get
        End Property
        Private columnfldInvoiceDefaultPrintHours As DataColumn
        Public ReadOnly Property fldInvoiceDefaultPrintHoursColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceDefaultPrintHours
            End Get
        End Property
        Private columnfldInvoiceDefaultPrintRates As DataColumn
        Public ReadOnly Property fldInvoiceDefaultPrintRatesColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceDefaultPrintRates
            End Get
        End Property
        Private columnfldInvoicePrintAmounts As DataColumn
        Public ReadOnly Property fldInvoicePrintAmountsColumn() As DataColumn
            Get
                Return Me.columnfldInvoicePrintAmounts
            End Get
        End Property
        Private columnfldInvoiceShowSubtotal As DataColumn
        Public ReadOnly Property fldInvoiceShowSubtotalColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceShowSubtotal
            End Get
        End Property
        Private columnfldInvoiceIncludeExpense As DataColumn
        Public ReadOnly Property fldInvoiceIncludeExpenseColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceIncludeExpense
            End Get
        End Property
        Private columnfldExpenseOverride As DataColumn
        Public ReadOnly Property fldExpenseOverrideColumn() As DataColumn
            Get
                Return Me.columnfldExpenseOverride
            End Get
        End Property
        Private columnApplySalesTaxBeforeDiscount As DataColumn
        Public ReadOnly Property ApplySalesTaxBeforeDiscountColumn() As DataColumn
            Get
                Return Me.columnApplySalesTaxBeforeDiscount
            End Get
        End Property
        Private columnfldInvoicePrintExpense As DataColumn
        Public ReadOnly Property fldInvoicePrintExpenseColumn() As DataColumn
            Get
                Return Me.columnfldInvoicePrintExpense
            End Get
        End Property
        Private columnfldInvoicePrintAging As DataColumn
        Public ReadOnly Property fldInvoicePrintAgingColumn() As DataColumn
            Get
                Return Me.columnfldInvoicePrintAging
            End Get
        End Property
        Private columnfldInvoiceDefaultPrintStaff As DataColumn
        Public ReadOnly Property fldInvoiceDefaultPrintStaffColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceDefaultPrintStaff
            End Get
        End Property
        Private columnfldInvoicePrintWorkCodes As DataColumn
        Public ReadOnly Property fldInvoicePrintWorkCodesColumn() As DataColumn
            Get
                Return Me.columnfldInvoicePrintWorkCodes
            End Get
        End Property
        Private columnfldInvoicePrintTimeCardNotes As DataColumn
        Public ReadOnly Property fldInvoicePrintTimeCardNotesColumn() As DataColumn
            Get
                Return Me.columnfldInvoicePrintTimeCardNotes
            End Get
        End Property
        Private columnfldInvoiceLevelofDetail As DataColumn
        Public ReadOnly Property fldInvoiceLevelofDetailColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceLevelofDetail
            End Get
        End Property
        Friend Sub InitVars()
            Me.columnfldInvoiceDate = MyBase.Columns("fldInvoiceDate")
            Me.columnfldInvoicePrintInvoiceNumber = MyBase.Columns("fldInvoicePrintInvoiceNumber")
            Me.columnfldInvoiceTypeNewID = MyBase.Columns("fldInvoiceTypeNewID")
            Me.columnfldInvoiceAmount = MyBase.Columns("fldInvoiceAmount")
            Me.columnfldInvoiceNumber = MyBase.Columns("fldInvoiceNumber")
            Me.columnfldInvoiceBillingHeading = MyBase.Columns("fldInvoiceBillingHeading")
            Me.columnPaymentCouponLocation = MyBase.Columns("PaymentCouponLocation")
            Me.columnfldInvoiceStatusID = MyBase.Columns("fldInvoiceStatusID")
            Me.columnfldInvoiceBillingAddress = MyBase.Columns("fldInvoiceBillingAddress")
            Me.columnfldLetterHeadGraphic = MyBase.Columns("fldLetterHeadGraphic")
            Me.columnfldInvoiceBodyPageHeader = MyBase.Columns("fldInvoiceBodyPageHeader")
            Me.columnfldInvoiceBodyPageFooter = MyBase.Columns("fldInvoiceBodyPageFooter")
            Me.columnfldInvoicePrintAccountNumber = MyBase.Columns("fldInvoicePrintAccountNumber")
            Me.columnfldInvoiceSupressReviewWatermark = MyBase.Columns("fldInvoiceSupressReviewWatermark")
            Me.columnfldInvoiceSuppressPaidInFullWatermark = MyBase.Columns("fldInvoiceSuppressPaidInFullWatermark")
            Me.columnfldAccountNumber = MyBase.Columns("fldAccountNumber")
            Me.columnfldInvoiceIncludeBillingHeading = MyBase.Columns("fldInvoiceIncludeBillingHeading")
            Me.columnfldInvoiceIncludeBillingClosing = MyBase.Columns("fldInvoiceIncludeBillingClosing")
            Me.columnfldInvoiceIncludeLine = MyBase.Columns("fldInvoiceIncludeLine")
            Me.columnfldInvoiceSummaryAmount = MyBase.Columns("fldInvoiceSummaryAmount")
            Me.columnfldInvoiceDiscount = MyBase.Columns("fldInvoiceDiscount")
            Me.columnSalesTaxAmount = MyBase.Columns("SalesTaxAmount")
            Me.columnfldInvoiceExpenseOverrideAmount = MyBase.Columns("fldInvoiceExpenseOverrideAmount")
            Me.columnfldFinanceChargeAmount = MyBase.Columns("fldFinanceChargeAmount")
            Me.columnfldInvoiceFirstPageFooter = MyBase.Columns("fldInvoiceFirstPageFooter")
            Me.columnfldInvoiceDiscountDesc = MyBase.Columns("fldInvoiceDiscountDesc")
            Me.columnSalesTaxDescription = MyBase.Columns("SalesTaxDescription")
            Me.columnfldInvoiceExpenseOverrideDesc = MyBase.Columns("fldInvoiceExpenseOverrideDesc")
            Me.columnHasExpense = MyBase.Columns("HasExpense")
            Me.columnHasMileage = MyBase.Columns("HasMileage")
            Me.columnExpenseTotal = MyBase.Columns("ExpenseTotal")
            Me.columnfldLateChargeDescription = MyBase.Columns("fldLateChargeDescription")
            Me.columnfldInvoiceTotalLineDescription = MyBase.Columns("fldInvoiceTotalLineDescription")
            Me.columnInvoiceTotal = MyBase.Columns("InvoiceTotal")
            Me.columnfldInvoiceUnderlineTotal = MyBase.Columns("fldInvoiceUnderlineTotal")
            Me.columnfldInvoicePrintPrevBalancePayment = MyBase.Columns("fldInvoicePrintPrevBalancePayment")
            Me.columnfldInvoiceDblUnderline = MyBase.Columns("fldInvoiceDblUnderline")
            Me.columnfldInvoiceLblPreviousBalanceDesc = MyBase.Columns("fldInvoiceLblPreviousBalanceDesc")
            Me.columnfldInvoiceLblPaymentDesc = MyBase.Columns("fldInvoiceLblPaymentDesc")
            Me.columnfldInvoiceLblTotalBalanceDueDesc = MyBase.Columns("fldInvoiceLblTotalBalanceDueDesc")
            Me.columnfldInvoiceBillingClosing = MyBase.Columns("fldInvoiceBillingClosing")
            Me.columnfldInvoiceID = MyBase.Columns("fldInvoiceID")
            Me.columnfldInvoiceDefaultPrintHours = MyBase.Columns("fldInvoiceDefaultPrintHours")
            Me.columnfldInvoiceDefaultPrintRates = MyBase.Columns("fldInvoiceDefaultPrintRates")
            Me.columnfldInvoicePrintAmounts = MyBase.Columns("fldInvoicePrintAmounts")
            Me.columnfldInvoiceShowSubtotal = MyBase.Columns("fldInvoiceShowSubtotal")
            Me.columnfldInvoiceIncludeExpense = MyBase.Columns("fldInvoiceIncludeExpense")
            Me.columnfldExpenseOverride = MyBase.Columns("fldExpenseOverride")
            Me.columnApplySalesTaxBeforeDiscount = MyBase.Columns("ApplySalesTaxBeforeDiscount")
            Me.columnfldInvoicePrintExpense = MyBase.Columns("fldInvoicePrintExpense")
            Me.columnfldInvoicePrintAging = MyBase.Columns("fldInvoicePrintAging")
            Me.columnfldInvoiceDefaultPrintStaff = MyBase.Columns("fldInvoiceDefaultPrintStaff")
            Me.columnfldInvoicePrintWorkCodes = MyBase.Columns("fldInvoicePrintWorkCodes")
            Me.columnfldInvoicePrintTimeCardNotes = MyBase.Columns("fldInvoicePrintTimeCardNotes")
            Me.columnfldInvoiceLevelofDetail = MyBase.Columns("fldInvoiceLevelofDetail")
        End Sub
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        Public Default ReadOnly Property Item(ByVal index As Integer) As InvoiceDataRow
            Get
                Return CType(Me.Rows(index), InvoiceDataRow)
            End Get
        End Property
        Public Event InvoiceDataRowChanging As InvoiceDataRowChangeEventHandler
        Public Event InvoiceDataRowChanged As InvoiceDataRowChangeEventHandler
        Public Event InvoiceDataRowDeleting As InvoiceDataRowChangeEventHandler
        Public Event InvoiceDataRowDeleted As InvoiceDataRowChangeEventHandler
        Protected Overrides Function CreateInstance() As DataTable
            Return New InvoiceDataDataTable()
        End Function
    End Class

    Partial Public Class InvoiceDataRow
        Inherits DataRow
        Private tableInvoiceData As InvoiceDataDataTable
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableInvoiceData = CType(Me.Table, InvoiceDataDataTable)
        End Sub
    End Class

    Public Delegate Sub InvoiceDataRowChangeEventHandler(ByVal sender As Object, ByVal e As InvoiceDataRowChangeEvent)

    Public Class InvoiceDataRowChangeEvent
        Inherits EventArgs
        Public Sub New(ByVal row As InvoiceDataRow, ByVal action As DataRowAction)
            Me.Row = row
            Me.Action = action
        End Sub
        Public ReadOnly Property Row As InvoiceDataRow
        Public ReadOnly Property Action As DataRowAction
    End Class

    Partial Public Class LineItemsDataTable
        Private Sub InitClass()
            Dim names As String() = {"Amount", "Quantity", "InvoiceID", "ServiceDate", "WorkCode", "WorkCodeID", "EmployeeID", "Staff", "Notes", "LineItemID"}
            Dim types As Type() = {GetType(String), GetType(String), GetType(String), GetType(String), GetType(String), GetType(String), GetType(String), GetType(String), GetType(String), GetType(String)}
            For i = 0 To names.Length - 1
                MyBase.Columns.Add(names(i), types(i))
            Next
            InitVars()
        End Sub
        Friend Sub InitVars()
            Me.columnAmount = MyBase.Columns("Amount")
            Me.columnQuantity = MyBase.Columns("Quantity")
            Me.columnInvoiceID = MyBase.Columns("InvoiceID")
            Me.columnServiceDate = MyBase.Columns("ServiceDate")
            Me.columnWorkCode = MyBase.Columns("WorkCode")
            Me.columnWorkCodeID = MyBase.Columns("WorkCodeID")
            Me.columnEmployeeID = MyBase.Columns("EmployeeID")
            Me.columnStaff = MyBase.Columns("Staff")
            Me.columnNotes = MyBase.Columns("Notes")
            Me.columnLineItemID = MyBase.Columns("LineItemID")
        End Sub
        Public Event LineItemsRowDeleting As LineItemsRowChangeEventHandler
        Public Event LineItemsRowDeleted As LineItemsRowChangeEventHandler
        Protected Overrides Function CreateInstance() As DataTable
            Return New LineItemsDataTable()
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New LineItemsRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Type
            Return GetType(LineItemsRow)
        End Function
        Public Function NewLineItemsRow() As LineItemsRow
            Return CType(Me.NewRow(), LineItemsRow)
        End Function
        Public Sub RemoveLineItemsRow(ByVal row As LineItemsRow)
            Me.Rows.Remove(row)
        End Sub
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent LineItemsRowChanged(Me, New LineItemsRowChangeEvent(CType(e.Row, LineItemsRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent LineItemsRowChanging(Me, New LineItemsRowChangeEvent(CType(e.Row, LineItemsRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent LineItemsRowDeleted(Me, New LineItemsRowChangeEvent(CType(e.Row, LineItemsRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent LineItemsRowDeleting(Me, New LineItemsRowChangeEvent(CType(e.Row, LineItemsRow), e.Action))
        End Sub
    End Class

    Partial Public Class LineItemsRow
        Inherits DataRow
        Private tableLineItems As LineItemsDataTable
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableLineItems = CType(Me.Table, LineItemsDataTable)
        End Sub
    End Class

    Public Delegate Sub LineItemsRowChangeEventHandler(ByVal sender As Object, ByVal e As LineItemsRowChangeEvent)

    Public Class LineItemsRowChangeEvent
        Inherits EventArgs
        Public Sub New(ByVal row As LineItemsRow, ByVal action As DataRowAction)
            Me.Row = row
            Me.Action = action
        End Sub
        Public ReadOnly Property Row As LineItemsRow
        Public ReadOnly Property Action As DataRowAction
    End Class

End Class
