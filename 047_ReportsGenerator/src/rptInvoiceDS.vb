Option Strict Off
Option Explicit On

' Completes the typed DataSet rptInvoiceDS: the members its designer fragments use that no fragment declares.
Partial Public Class rptInvoiceDS
    Inherits DataSet

    Public ReadOnly Property LineItems As LineItemsDataTable = New LineItemsDataTable()
    Public ReadOnly Property tblInvoice As tblInvoiceDataTable = New tblInvoiceDataTable()

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "rptInvoiceDS"
        Tables.Add(Me.LineItems)
        Tables.Add(Me.tblInvoice)
    End Sub

    Partial Public Class LineItemsDataTable
        Public Sub New()
            Me.TableName = "LineItems"
            Me.InitClass()
        End Sub

        Private columnGroupByID As DataColumn
        Public ReadOnly Property GroupByIDColumn() As DataColumn
            Get
                Return Me.columnGroupByID
            End Get
        End Property
        Private columnServiceDate As DataColumn
        Public ReadOnly Property ServiceDateColumn() As DataColumn
            Get
                Return Me.columnServiceDate
            End Get
        End Property
        Private columnGroupByID2 As DataColumn
        Public ReadOnly Property GroupByID2Column() As DataColumn
            Get
                Return Me.columnGroupByID2
            End Get
        End Property
        Private columnEmployeeID As DataColumn
        Public ReadOnly Property EmployeeIDColumn() As DataColumn
            Get
                Return Me.columnEmployeeID
            End Get
        End Property
        Private columnProjectID As DataColumn
        Public ReadOnly Property ProjectIDColumn() As DataColumn
            Get
                Return Me.columnProjectID
            End Get
        End Property
        Private columnWorkCodeID As DataColumn
        Public ReadOnly Property WorkCodeIDColumn() As DataColumn
            Get
                Return Me.columnWorkCodeID
            End Get
        End Property
        Private columnfldTimeCardID As DataColumn
        Public ReadOnly Property fldTimeCardIDColumn() As DataColumn
            Get
                Return Me.columnfldTimeCardID
            End Get
        End Property
        Private columnfldTimeCardContactID As DataColumn
        Public ReadOnly Property fldTimeCardContactIDColumn() As DataColumn
            Get
                Return Me.columnfldTimeCardContactID
            End Get
        End Property
        Private columnfldTimeCardInvoiceID As DataColumn
        Public ReadOnly Property fldTimeCardInvoiceIDColumn() As DataColumn
            Get
                Return Me.columnfldTimeCardInvoiceID
            End Get
        End Property
        Private columnfldTimeCardEmployeeID As DataColumn
        Public ReadOnly Property fldTimeCardEmployeeIDColumn() As DataColumn
            Get
                Return Me.columnfldTimeCardEmployeeID
            End Get
        End Property
        Private columnfldTimeCardProjectID As DataColumn
        Public ReadOnly Property fldTimeCardProjectIDColumn() As DataColumn
            Get
                Return Me.columnfldTimeCardProjectID
            End Get
        End Property
        Private columnfldTimeCardWorkCodeID As DataColumn
        Public ReadOnly Property fldTimeCardWorkCodeIDColumn() As DataColumn
            Get
                Return Me.columnfldTimeCardWorkCodeID
            End Get
        End Property
        Private columnfldTimeCardStartTime As DataColumn
        Public ReadOnly Property fldTimeCardStartTimeColumn() As DataColumn
            Get
                Return Me.columnfldTimeCardStartTime
            End Get
        End Property
        Private columnfldTimeCardEndTime As DataColumn
        Public ReadOnly Property fldTimeCardEndTimeColumn() As DataColumn
            Get
                Return Me.columnfldTimeCardEndTime
            End Get
        End Property
        Private columnfldTimeCardTotalTime As DataColumn
        Public ReadOnly Property fldTimeCardTotalTimeColumn() As DataColumn
            Get
                Return Me.columnfldTimeCardTotalTime
            End Get
        End Property
        Private columnfldTimeCardDate As DataColumn
        Public ReadOnly Property fldTimeCardDateColumn() As DataColumn
            Get
                Return Me.columnfldTimeCardDate
            End Get
        End Property
        Private columnfldTimeCardNote As DataColumn
        Public ReadOnly Property fldTimeCardNoteColumn() As DataColumn
            Get
                Return Me.columnfldTimeCardNote
            End Get
        End Property
        Private columnfldTimeCardBillableTime As DataColumn
        Public ReadOnly Property fldTimeCardBillableTimeColumn() As DataColumn
            Get
                Return Me.columnfldTimeCardBillableTime
            End Get
        End Property
        Private columnfldTimeCardBillable As DataColumn
        Public ReadOnly Property fldTimeCardBillableColumn() As DataColumn
            Get
                Return Me.columnfldTimeCardBillable
            End Get
        End Property
        Private columnfldTimeCardBillableRate As DataColumn
        Public ReadOnly Property fldTimeCardBillableRateColumn() As DataColumn
            Get
                Return Me.columnfldTimeCardBillableRate
            End Get
        End Property
        Private columnfldTimeCardPayPeriod As DataColumn
        Public ReadOnly Property fldTimeCardPayPeriodColumn() As DataColumn
            Get
                Return Me.columnfldTimeCardPayPeriod
            End Get
        End Property
        Private columnfldTimeCardReconciled As DataColumn
        Public ReadOnly Property fldTimeCardReconciledColumn() As DataColumn
            Get
                Return Me.columnfldTimeCardReconciled
            End Get
        End Property
        Private columnfldTimeCardInvoiceCodeID As DataColumn
        Public ReadOnly Property fldTimeCardInvoiceCodeIDColumn() As DataColumn
            Get
                Return Me.columnfldTimeCardInvoiceCodeID
            End Get
        End Property
        Private columnfldTimeCardInvoiced As DataColumn
        Public ReadOnly Property fldTimeCardInvoicedColumn() As DataColumn
            Get
                Return Me.columnfldTimeCardInvoiced
            End Get
        End Property
        Private columnfldTimeCardMarkUpHrs As DataColumn
        Public ReadOnly Property fldTimeCardMarkUpHrsColumn() As DataColumn
            Get
                Return Me.columnfldTimeCardMarkUpHrs
            End Get
        End Property
        Private columnfldTimeCardMarkUpDollars As DataColumn
        Public ReadOnly Property fldTimeCardMarkUpDollarsColumn() As DataColumn
            Get
                Return Me.columnfldTimeCardMarkUpDollars
            End Get
        End Property
        Private columnfldTimeCardExpense As DataColumn
        Public ReadOnly Property fldTimeCardExpenseColumn() As DataColumn
            Get
                Return Me.columnfldTimeCardExpense
            End Get
        End Property
        Private columnfldTimeCardMileage As DataColumn
        Public ReadOnly Property fldTimeCardMileageColumn() As DataColumn
            Get
                Return Me.columnfldTimeCardMileage
            End Get
        End Property
        Private columnfldStatusID As DataColumn
        Public ReadOnly Property fldStatusIDColumn() As DataColumn
            Get
                Return Me.columnfldStatusID
            End Get
        End Property
        Private columnfldTimeCardInvoiceThisCard As DataColumn
        Public ReadOnly Property fldTimeCardInvoiceThisCardColumn() As DataColumn
            Get
                Return Me.columnfldTimeCardInvoiceThisCard
            End Get
        End Property
        Private columnfldTimeCardWCNumericID As DataColumn
        Public ReadOnly Property fldTimeCardWCNumericIDColumn() As DataColumn
            Get
                Return Me.columnfldTimeCardWCNumericID
            End Get
        End Property
        Private columnfldProjectStatusID As DataColumn
        Public ReadOnly Property fldProjectStatusIDColumn() As DataColumn
            Get
                Return Me.columnfldProjectStatusID
            End Get
        End Property
        Private columnfldHistoryID As DataColumn
        Public ReadOnly Property fldHistoryIDColumn() As DataColumn
            Get
                Return Me.columnfldHistoryID
            End Get
        End Property
        Private columnfldTimeCardSource As DataColumn
        Public ReadOnly Property fldTimeCardSourceColumn() As DataColumn
            Get
                Return Me.columnfldTimeCardSource
            End Get
        End Property
        Private columnfldTimeCardSourceID As DataColumn
        Public ReadOnly Property fldTimeCardSourceIDColumn() As DataColumn
            Get
                Return Me.columnfldTimeCardSourceID
            End Get
        End Property
        Private columnfldImported As DataColumn
        Public ReadOnly Property fldImportedColumn() As DataColumn
            Get
                Return Me.columnfldImported
            End Get
        End Property
        Private columnfldImportDate As DataColumn
        Public ReadOnly Property fldImportDateColumn() As DataColumn
            Get
                Return Me.columnfldImportDate
            End Get
        End Property
        Private columnLineItemID As DataColumn
        Public ReadOnly Property LineItemIDColumn() As DataColumn
            Get
                Return Me.columnLineItemID
            End Get
        End Property
        Private columnInvoiceID As DataColumn
        Public ReadOnly Property InvoiceIDColumn() As DataColumn
            Get
                Return Me.columnInvoiceID
            End Get
        End Property
        Private columnDescription As DataColumn
        Public ReadOnly Property DescriptionColumn() As DataColumn
            Get
                Return Me.columnDescription
            End Get
        End Property
        Private columnAmount As DataColumn
        Public ReadOnly Property AmountColumn() As DataColumn
            Get
                Return Me.columnAmount
            End Get
        End Property
        Private columnQuantity As DataColumn
        Public ReadOnly Property QuantityColumn() As DataColumn
            Get
                Return Me.columnQuantity
            End Get
        End Property
        Private columnLineItemTypeID As DataColumn
        Public ReadOnly Property LineItemTypeIDColumn() As DataColumn
            Get
                Return Me.columnLineItemTypeID
            End Get
        End Property
        Private columnIsCustomLineItem As DataColumn
        Public ReadOnly Property IsCustomLineItemColumn() As DataColumn
            Get
                Return Me.columnIsCustomLineItem
            End Get
        End Property
        Private columnShowQuantity As DataColumn
        Public ReadOnly Property ShowQuantityColumn() As DataColumn
            Get
                Return Me.columnShowQuantity
            End Get
        End Property
        Private columnfldTimeCardStaffCost As DataColumn
        Public ReadOnly Property fldTimeCardStaffCostColumn() As DataColumn
            Get
                Return Me.columnfldTimeCardStaffCost
            End Get
        End Property
        Private columnfldStaffEditingID As DataColumn
        Public ReadOnly Property fldStaffEditingIDColumn() As DataColumn
            Get
                Return Me.columnfldStaffEditingID
            End Get
        End Property
        Private columnfldCreatedDate As DataColumn
        Public ReadOnly Property fldCreatedDateColumn() As DataColumn
            Get
                Return Me.columnfldCreatedDate
            End Get
        End Property
        Private columnfldCreatedBy As DataColumn
        Public ReadOnly Property fldCreatedByColumn() As DataColumn
            Get
                Return Me.columnfldCreatedBy
            End Get
        End Property
        Private columnfldModifiedDate As DataColumn
        Public ReadOnly Property fldModifiedDateColumn() As DataColumn
            Get
                Return Me.columnfldModifiedDate
            End Get
        End Property
        Private columnfldModifiedBy As DataColumn
        Public ReadOnly Property fldModifiedByColumn() As DataColumn
            Get
                Return Me.columnfldModifiedBy
            End Get
        End Property
        Private columnfldTimeCardStaffRate As DataColumn
        Public ReadOnly Property fldTimeCardStaffRateColumn() As DataColumn
            Get
                Return Me.columnfldTimeCardStaffRate
            End Get
        End Property
        Private columnfldTimeCardPayable As DataColumn
        Public ReadOnly Property fldTimeCardPayableColumn() As DataColumn
            Get
                Return Me.columnfldTimeCardPayable
            End Get
        End Property
        Private columnfldSentToPayable As DataColumn
        Public ReadOnly Property fldSentToPayableColumn() As DataColumn
            Get
                Return Me.columnfldSentToPayable
            End Get
        End Property
        Private columnfldQBErrorDescription As DataColumn
        Public ReadOnly Property fldQBErrorDescriptionColumn() As DataColumn
            Get
                Return Me.columnfldQBErrorDescription
            End Get
        End Property
        Private columnfldBillID As DataColumn
        Public ReadOnly Property fldBillIDColumn() As DataColumn
            Get
                Return Me.columnfldBillID
            End Get
        End Property
        Private columnfldBillLineID As DataColumn
        Public ReadOnly Property fldBillLineIDColumn() As DataColumn
            Get
                Return Me.columnfldBillLineID
            End Get
        End Property
        Private columnfldBillDateTime As DataColumn
        Public ReadOnly Property fldBillDateTimeColumn() As DataColumn
            Get
                Return Me.columnfldBillDateTime
            End Get
        End Property
        Private columnfldTimeCardPayableTime As DataColumn
        Public ReadOnly Property fldTimeCardPayableTimeColumn() As DataColumn
            Get
                Return Me.columnfldTimeCardPayableTime
            End Get
        End Property
        Private columnfldEventStatusID As DataColumn
        Public ReadOnly Property fldEventStatusIDColumn() As DataColumn
            Get
                Return Me.columnfldEventStatusID
            End Get
        End Property
        Private columnfldIsTaxable As DataColumn
        Public ReadOnly Property fldIsTaxableColumn() As DataColumn
            Get
                Return Me.columnfldIsTaxable
            End Get
        End Property
        Private columnfldAudit As DataColumn
        Public ReadOnly Property fldAuditColumn() As DataColumn
            Get
                Return Me.columnfldAudit
            End Get
        End Property
        Private columnSSMA_TimeStamp As DataColumn
        Public ReadOnly Property SSMA_TimeStampColumn() As DataColumn
            Get
                Return Me.columnSSMA_TimeStamp
            End Get
        End Property
        Private columnfldQBDirty As DataColumn
        Public ReadOnly Property fldQBDirtyColumn() As DataColumn
            Get
                Return Me.columnfldQBDirty
            End Get
        End Property
        Private columnfldOverRideDate As DataColumn
        Public ReadOnly Property fldOverRideDateColumn() As DataColumn
            Get
                Return Me.columnfldOverRideDate
            End Get
        End Property
        Private columnLineItemID1 As DataColumn
        Public ReadOnly Property LineItemID1Column() As DataColumn
            Get
                Return Me.columnLineItemID1
            End Get
        End Property
        Private columnEmployee As DataColumn
        Public ReadOnly Property EmployeeColumn() As DataColumn
            Get
                Return Me.columnEmployee
            End Get
        End Property
        Private columnProject As DataColumn
        Public ReadOnly Property ProjectColumn() As DataColumn
            Get
                Return Me.columnProject
            End Get
        End Property
        Private columnWorkCode As DataColumn
        Public ReadOnly Property WorkCodeColumn() As DataColumn
            Get
                Return Me.columnWorkCode
            End Get
        End Property
        Private columnDepartment As DataColumn
        Public ReadOnly Property DepartmentColumn() As DataColumn
            Get
                Return Me.columnDepartment
            End Get
        End Property
        Private columnGroupName As DataColumn
        Public ReadOnly Property GroupNameColumn() As DataColumn
            Get
                Return Me.columnGroupName
            End Get
        End Property
        Private columnTCEmployee As DataColumn
        Public ReadOnly Property TCEmployeeColumn() As DataColumn
            Get
                Return Me.columnTCEmployee
            End Get
        End Property
        Private columnLegalEmployee As DataColumn
        Public ReadOnly Property LegalEmployeeColumn() As DataColumn
            Get
                Return Me.columnLegalEmployee
            End Get
        End Property
        Private columnExpenses As DataColumn
        Public ReadOnly Property ExpensesColumn() As DataColumn
            Get
                Return Me.columnExpenses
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
        Private columnGroupHeaderName As DataColumn
        Public ReadOnly Property GroupHeaderNameColumn() As DataColumn
            Get
                Return Me.columnGroupHeaderName
            End Get
        End Property
        Private columnDescription1 As DataColumn
        Public ReadOnly Property Description1Column() As DataColumn
            Get
                Return Me.columnDescription1
            End Get
        End Property
        Private columnEmpInitials As DataColumn
        Public ReadOnly Property EmpInitialsColumn() As DataColumn
            Get
                Return Me.columnEmpInitials
            End Get
        End Property
        Private columnEmpSortOrder As DataColumn
        Public ReadOnly Property EmpSortOrderColumn() As DataColumn
            Get
                Return Me.columnEmpSortOrder
            End Get
        End Property
        Private columnWCSortOrder As DataColumn
        Public ReadOnly Property WCSortOrderColumn() As DataColumn
            Get
                Return Me.columnWCSortOrder
            End Get
        End Property
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        Public Default ReadOnly Property Item(ByVal index As Integer) As LineItemsRow
            Get
                Return CType(Me.Rows(index), LineItemsRow)
            End Get
        End Property
        Public Event LineItemsRowChanging As LineItemsRowChangeEventHandler
        Public Event LineItemsRowChanged As LineItemsRowChangeEventHandler
        Public Event LineItemsRowDeleting As LineItemsRowChangeEventHandler
        Public Event LineItemsRowDeleted As LineItemsRowChangeEventHandler
        Protected Overrides Function CreateInstance() As DataTable
            Return New LineItemsDataTable()
        End Function
    End Class

    Partial Public Class LineItemsRow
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

    Partial Public Class tblInvoiceDataTable
        Public Sub New()
            Me.TableName = "tblInvoice"
            Me.InitClass()
        End Sub

        Public ReadOnly Property fldInvoiceIDColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceID
            End Get
        End Property
        Public ReadOnly Property fldInvoiceContactIDColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceContactID
            End Get
        End Property
        Public ReadOnly Property fldInvoiceNumberColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceNumber
            End Get
        End Property
        Public ReadOnly Property fldInvoiceDateColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceDate
            End Get
        End Property
        Public ReadOnly Property fldInvoiceReconciledColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceReconciled
            End Get
        End Property
        Public ReadOnly Property fldInvoiceSummaryAmountColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceSummaryAmount
            End Get
        End Property
        Public ReadOnly Property fldInvoiceAmountColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceAmount
            End Get
        End Property
        Public ReadOnly Property fldInvoiceTypeIDColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceTypeID
            End Get
        End Property
        Public ReadOnly Property fldInvoicePrintInvoiceNumberColumn() As DataColumn
            Get
                Return Me.columnfldInvoicePrintInvoiceNumber
            End Get
        End Property
        Public ReadOnly Property fldInvoiceIncludeBillingHeadingColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceIncludeBillingHeading
            End Get
        End Property
        Public ReadOnly Property fldInvoiceBillingHeadingColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceBillingHeading
            End Get
        End Property
        Public ReadOnly Property fldInvoiceBillingDescColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceBillingDesc
            End Get
        End Property
        Public ReadOnly Property fldInvoiceIncludeBillingClosingColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceIncludeBillingClosing
            End Get
        End Property
        Public ReadOnly Property fldInvoiceBillingClosingColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceBillingClosing
            End Get
        End Property
        Public ReadOnly Property fldInvoiceToBePrintedColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceToBePrinted
            End Get
        End Property
        Public ReadOnly Property fldInvoiceCompanyNameColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceCompanyName
            End Get
        End Property
        Public ReadOnly Property fldInvoiceCompanyAddressLine1Column() As DataColumn
            Get
                Return Me.columnfldInvoiceCompanyAddressLine1
            End Get
        End Property
        Public ReadOnly Property fldInvoiceCompanyAddressLine2Column() As DataColumn
            Get
                Return Me.columnfldInvoiceCompanyAddressLine2
            End Get
        End Property
        Public ReadOnly Property fldInvoiceCompanyCityColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceCompanyCity
            End Get
        End Property
        Public ReadOnly Property fldInvoiceCompanyStateColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceCompanyState
            End Get
        End Property
        Public ReadOnly Property fldInvoicecompanyZipColumn() As DataColumn
            Get
                Return Me.columnfldInvoicecompanyZip
            End Get
        End Property
        Public ReadOnly Property fldInvoiceBillingAddressColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceBillingAddress
            End Get
        End Property
        Public ReadOnly Property fldInvoiceStatusIDColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceStatusID
            End Get
        End Property
        Public ReadOnly Property fldInvoicePrintOnLetterheadColumn() As DataColumn
            Get
                Return Me.columnfldInvoicePrintOnLetterhead
            End Get
        End Property
        Public ReadOnly Property fldInvoiceTotalLineDescriptionColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceTotalLineDescription
            End Get
        End Property
        Public ReadOnly Property fldinvoiceBalanceColumn() As DataColumn
            Get
                Return Me.columnfldinvoiceBalance
            End Get
        End Property
        Public ReadOnly Property fldInvoiceSelectForPaymentColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceSelectForPayment
            End Get
        End Property
        Public ReadOnly Property fldInvoiceDiscountDescColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceDiscountDesc
            End Get
        End Property
        Public ReadOnly Property fldInvoiceDiscountColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceDiscount
            End Get
        End Property
        Public ReadOnly Property fldInvoiceIncludeExpenseColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceIncludeExpense
            End Get
        End Property
        Public ReadOnly Property fldInvoiceShowSubtotalColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceShowSubtotal
            End Get
        End Property
        Public ReadOnly Property fldInvoicePrintAgingColumn() As DataColumn
            Get
                Return Me.columnfldInvoicePrintAging
            End Get
        End Property
        Public ReadOnly Property fldInvoicePrintPrevBalancePaymentColumn() As DataColumn
            Get
                Return Me.columnfldInvoicePrintPrevBalancePayment
            End Get
        End Property
        Public ReadOnly Property fldInvoiceLblPreviousBalanceDescColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceLblPreviousBalanceDesc
            End Get
        End Property
        Public ReadOnly Property fldInvoiceLblPaymentDescColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceLblPaymentDesc
            End Get
        End Property
        Public ReadOnly Property fldInvoiceLblTotalBalanceDueDescColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceLblTotalBalanceDueDesc
            End Get
        End Property
        Public ReadOnly Property fldInvoiceIncludeLineColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceIncludeLine
            End Get
        End Property
        Public ReadOnly Property fldInvoiceDblUnderlineColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceDblUnderline
            End Get
        End Property
        Public ReadOnly Property fldInvoiceFontTypeColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceFontType
            End Get
        End Property
        Public ReadOnly Property fldInvoiceFontSizeColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceFontSize
            End Get
        End Property
        Public ReadOnly Property fldInvoiceSupressPenniesColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceSupressPennies
            End Get
        End Property
        Public ReadOnly Property fldInvoiceExpenseOverrideAmountColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceExpenseOverrideAmount
            End Get
        End Property
        Public ReadOnly Property fldInvoiceExpenseOverrideDescColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceExpenseOverrideDesc
            End Get
        End Property
        Public ReadOnly Property fldDateSortedHideHoursColumn() As DataColumn
            Get
                Return Me.columnfldDateSortedHideHours
            End Get
        End Property
        Public ReadOnly Property fldDateSortedHideStaffColumn() As DataColumn
            Get
                Return Me.columnfldDateSortedHideStaff
            End Get
        End Property
        Public ReadOnly Property fldExpenseOverrideColumn() As DataColumn
            Get
                Return Me.columnfldExpenseOverride
            End Get
        End Property
        Public ReadOnly Property fldInvoiceGLIDColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceGLID
            End Get
        End Property
        Public ReadOnly Property fldInvoiceUseLetterheadGraphicColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceUseLetterheadGraphic
            End Get
        End Property
        Public ReadOnly Property fldinvoiceZeroAmountDescColumn() As DataColumn
            Get
                Return Me.columnfldinvoiceZeroAmountDesc
            End Get
        End Property
        Public ReadOnly Property fldInvoiceBalanceTotalColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceBalanceTotal
            End Get
        End Property
        Public ReadOnly Property fldInvoiceDefaultPrintHoursColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceDefaultPrintHours
            End Get
        End Property
        Public ReadOnly Property fldInvoiceDefaultPrintRatesColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceDefaultPrintRates
            End Get
        End Property
        Public ReadOnly Property fldInvoiceDefaultPrintColumnsColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceDefaultPrintColumns
            End Get
        End Property
        Public ReadOnly Property fldDateSortedHideRateColumn() As DataColumn
            Get
                Return Me.columnfldDateSortedHideRate
            End Get
        End Property
        Public ReadOnly Property fldLetterShowRatesColumn() As DataColumn
            Get
                Return Me.columnfldLetterShowRates
            End Get
        End Property
        Public ReadOnly Property fldInvoiceUnderlineTotalColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceUnderlineTotal
            End Get
        End Property
        Public ReadOnly Property fldInvoiceTotalLineDescriptionExpColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceTotalLineDescriptionExp
            End Get
        End Property
        Public ReadOnly Property fldInvoiceDefaultLongWorkCodesColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceDefaultLongWorkCodes
            End Get
        End Property
        Public ReadOnly Property fldInvoiceTypeNewIDColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceTypeNewID
            End Get
        End Property
        Public ReadOnly Property fldInvoiceLevelofDetailColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceLevelofDetail
            End Get
        End Property
        Public ReadOnly Property fldHasLateChargeColumn() As DataColumn
            Get
                Return Me.columnfldHasLateCharge
            End Get
        End Property
        Public ReadOnly Property fldLateChargeTypeColumn() As DataColumn
            Get
                Return Me.columnfldLateChargeType
            End Get
        End Property
        Public ReadOnly Property fldLateChargeInterestRateColumn() As DataColumn
            Get
                Return Me.columnfldLateChargeInterestRate
            End Get
        End Property
        Public ReadOnly Property fldLateChargeFlatFeeColumn() As DataColumn
            Get
                Return Me.columnfldLateChargeFlatFee
            End Get
        End Property
        Public ReadOnly Property fldLateChargeEnableColumn() As DataColumn
            Get
                Return Me.columnfldLateChargeEnable
            End Get
        End Property
        Public ReadOnly Property fldLateChargeDescriptionColumn() As DataColumn
            Get
                Return Me.columnfldLateChargeDescription
            End Get
        End Property
        Public ReadOnly Property fldInvoiceDefaultToBeEmailedColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceDefaultToBeEmailed
            End Get
        End Property
        Public ReadOnly Property fldInvoiceDefaultEmailFormatColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceDefaultEmailFormat
            End Get
        End Property
        Public ReadOnly Property fldInvoicePrintTimeCardNotesColumn() As DataColumn
            Get
                Return Me.columnfldInvoicePrintTimeCardNotes
            End Get
        End Property
        Public ReadOnly Property fldInvoiceInlineExpensesColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceInlineExpenses
            End Get
        End Property
        Public ReadOnly Property fldInvoicePrintWorkCodesColumn() As DataColumn
            Get
                Return Me.columnfldInvoicePrintWorkCodes
            End Get
        End Property
        Public ReadOnly Property fldInvoiceNetDaysColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceNetDays
            End Get
        End Property
        Public ReadOnly Property fldAddedToQBColumn() As DataColumn
            Get
                Return Me.columnfldAddedToQB
            End Get
        End Property
        Public ReadOnly Property fldQBIDColumn() As DataColumn
            Get
                Return Me.columnfldQBID
            End Get
        End Property
        Public ReadOnly Property fldQBHideColumn() As DataColumn
            Get
                Return Me.columnfldQBHide
            End Get
        End Property
        Public ReadOnly Property fldInvoicePrintAmountsColumn() As DataColumn
            Get
                Return Me.columnfldInvoicePrintAmounts
            End Get
        End Property
        Public ReadOnly Property fldInvoiceProjectIDColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceProjectID
            End Get
        End Property
        Public ReadOnly Property fldQBErrorDescriptionColumn() As DataColumn
            Get
                Return Me.columnfldQBErrorDescription
            End Get
        End Property
        Public ReadOnly Property fldInvoiceNowDateColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceNowDate
            End Get
        End Property
        Public ReadOnly Property fldInvoiceHideZeroTimeCardsColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceHideZeroTimeCards
            End Get
        End Property
        Public ReadOnly Property fldAuditColumn() As DataColumn
            Get
                Return Me.columnfldAudit
            End Get
        End Property
        Public ReadOnly Property fldApplyAmountColumn() As DataColumn
            Get
                Return Me.columnfldApplyAmount
            End Get
        End Property
        Public ReadOnly Property fldInvoiceIncludeExpenseNotesColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceIncludeExpenseNotes
            End Get
        End Property
        Public ReadOnly Property SSMA_TimeStampColumn() As DataColumn
            Get
                Return Me.columnSSMA_TimeStamp
            End Get
        End Property
        Public ReadOnly Property fldInvoicePrintExpenseColumn() As DataColumn
            Get
                Return Me.columnfldInvoicePrintExpense
            End Get
        End Property
        Public ReadOnly Property fldQBInvoiceClassListIDColumn() As DataColumn
            Get
                Return Me.columnfldQBInvoiceClassListID
            End Get
        End Property
        Public ReadOnly Property fldFinanceChargeAmountColumn() As DataColumn
            Get
                Return Me.columnfldFinanceChargeAmount
            End Get
        End Property
        Public ReadOnly Property ShowStaffColumn() As DataColumn
            Get
                Return Me.columnShowStaff
            End Get
        End Property
        Public ReadOnly Property InvoiceAmountCompleteColumn() As DataColumn
            Get
                Return Me.columnInvoiceAmountComplete
            End Get
        End Property
        Public ReadOnly Property PaymentCouponLocationColumn() As DataColumn
            Get
                Return Me.columnPaymentCouponLocation
            End Get
        End Property
        Public ReadOnly Property SalesTaxDescriptionColumn() As DataColumn
            Get
                Return Me.columnSalesTaxDescription
            End Get
        End Property
        Public ReadOnly Property SalesTaxAmountColumn() As DataColumn
            Get
                Return Me.columnSalesTaxAmount
            End Get
        End Property
        Public ReadOnly Property fldInvoiceDefaultPrintStaffColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceDefaultPrintStaff
            End Get
        End Property
        Public ReadOnly Property fldInvoiceDefaultPrintStaffOptionsColumn() As DataColumn
            Get
                Return Me.columnfldInvoiceDefaultPrintStaffOptions
            End Get
        End Property
        Private columnValuesArray As DataColumn
        Public ReadOnly Property ValuesArrayColumn() As DataColumn
            Get
                Return Me.columnValuesArray
            End Get
        End Property
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        Public Default ReadOnly Property Item(ByVal index As Integer) As tblInvoiceRow
            Get
                Return CType(Me.Rows(index), tblInvoiceRow)
            End Get
        End Property
        Public Event tblInvoiceRowChanging As tblInvoiceRowChangeEventHandler
    End Class

    Partial Public Class tblInvoiceRow
    End Class

    Public Delegate Sub tblInvoiceRowChangeEventHandler(ByVal sender As Object, ByVal e As tblInvoiceRowChangeEvent)

    Public Class tblInvoiceRowChangeEvent
        Inherits EventArgs
        Public Sub New(ByVal row As tblInvoiceRow, ByVal action As DataRowAction)
            Me.Row = row
            Me.Action = action
        End Sub
        Public ReadOnly Property Row As tblInvoiceRow
        Public ReadOnly Property Action As DataRowAction
    End Class

End Class
