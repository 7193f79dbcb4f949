Option Strict Off
Option Explicit On

Partial Public Class rptInvoiceDS
    Inherits Global.System.Data.DataSet
    
    Partial Public Class tblInvoiceDataTable
        Inherits Global.System.Data.TypedTableBase(Of tblInvoiceRow)
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Private Sub InitClass()
            Me.columnfldInvoiceID = New Global.System.Data.DataColumn("fldInvoiceID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceID)
            Me.columnfldInvoiceContactID = New Global.System.Data.DataColumn("fldInvoiceContactID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceContactID)
            Me.columnfldInvoiceNumber = New Global.System.Data.DataColumn("fldInvoiceNumber", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceNumber)
            Me.columnfldInvoiceDate = New Global.System.Data.DataColumn("fldInvoiceDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceDate)
            Me.columnfldInvoiceReconciled = New Global.System.Data.DataColumn("fldInvoiceReconciled", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceReconciled)
            Me.columnfldInvoiceSummaryAmount = New Global.System.Data.DataColumn("fldInvoiceSummaryAmount", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceSummaryAmount)
            Me.columnfldInvoiceAmount = New Global.System.Data.DataColumn("fldInvoiceAmount", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceAmount)
            Me.columnfldInvoiceTypeID = New Global.System.Data.DataColumn("fldInvoiceTypeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceTypeID)
            Me.columnfldInvoicePrintInvoiceNumber = New Global.System.Data.DataColumn("fldInvoicePrintInvoiceNumber", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoicePrintInvoiceNumber)
            Me.columnfldInvoiceIncludeBillingHeading = New Global.System.Data.DataColumn("fldInvoiceIncludeBillingHeading", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceIncludeBillingHeading)
            Me.columnfldInvoiceBillingHeading = New Global.System.Data.DataColumn("fldInvoiceBillingHeading", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceBillingHeading)
            Me.columnfldInvoiceBillingDesc = New Global.System.Data.DataColumn("fldInvoiceBillingDesc", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceBillingDesc)
            Me.columnfldInvoiceIncludeBillingClosing = New Global.System.Data.DataColumn("fldInvoiceIncludeBillingClosing", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceIncludeBillingClosing)
            Me.columnfldInvoiceBillingClosing = New Global.System.Data.DataColumn("fldInvoiceBillingClosing", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceBillingClosing)
            Me.columnfldInvoiceToBePrinted = New Global.System.Data.DataColumn("fldInvoiceToBePrinted", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceToBePrinted)
            Me.columnfldInvoiceCompanyName = New Global.System.Data.DataColumn("fldInvoiceCompanyName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceCompanyName)
            Me.columnfldInvoiceCompanyAddressLine1 = New Global.System.Data.DataColumn("fldInvoiceCompanyAddressLine1", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceCompanyAddressLine1)
            Me.columnfldInvoiceCompanyAddressLine2 = New Global.System.Data.DataColumn("fldInvoiceCompanyAddressLine2", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceCompanyAddressLine2)
            Me.columnfldInvoiceCompanyCity = New Global.System.Data.DataColumn("fldInvoiceCompanyCity", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceCompanyCity)
            Me.columnfldInvoiceCompanyState = New Global.System.Data.DataColumn("fldInvoiceCompanyState", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceCompanyState)
            Me.columnfldInvoicecompanyZip = New Global.System.Data.DataColumn("fldInvoicecompanyZip", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoicecompanyZip)
            Me.columnfldInvoiceBillingAddress = New Global.System.Data.DataColumn("fldInvoiceBillingAddress", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceBillingAddress)
            Me.columnfldInvoiceStatusID = New Global.System.Data.DataColumn("fldInvoiceStatusID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceStatusID)
            Me.columnfldInvoicePrintOnLetterhead = New Global.System.Data.DataColumn("fldInvoicePrintOnLetterhead", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoicePrintOnLetterhead)
            Me.columnfldInvoiceTotalLineDescription = New Global.System.Data.DataColumn("fldInvoiceTotalLineDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceTotalLineDescription)
            Me.columnfldinvoiceBalance = New Global.System.Data.DataColumn("fldinvoiceBalance", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldinvoiceBalance)
            Me.columnfldInvoiceSelectForPayment = New Global.System.Data.DataColumn("fldInvoiceSelectForPayment", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceSelectForPayment)
            Me.columnfldInvoiceDiscountDesc = New Global.System.Data.DataColumn("fldInvoiceDiscountDesc", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceDiscountDesc)
            Me.columnfldInvoiceDiscount = New Global.System.Data.DataColumn("fldInvoiceDiscount", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceDiscount)
            Me.columnfldInvoiceIncludeExpense = New Global.System.Data.DataColumn("fldInvoiceIncludeExpense", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceIncludeExpense)
            Me.columnfldInvoiceShowSubtotal = New Global.System.Data.DataColumn("fldInvoiceShowSubtotal", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceShowSubtotal)
            Me.columnfldInvoicePrintAging = New Global.System.Data.DataColumn("fldInvoicePrintAging", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoicePrintAging)
            Me.columnfldInvoicePrintPrevBalancePayment = New Global.System.Data.DataColumn("fldInvoicePrintPrevBalancePayment", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoicePrintPrevBalancePayment)
            Me.columnfldInvoiceLblPreviousBalanceDesc = New Global.System.Data.DataColumn("fldInvoiceLblPreviousBalanceDesc", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceLblPreviousBalanceDesc)
            Me.columnfldInvoiceLblPaymentDesc = New Global.System.Data.DataColumn("fldInvoiceLblPaymentDesc", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceLblPaymentDesc)
            Me.columnfldInvoiceLblTotalBalanceDueDesc = New Global.System.Data.DataColumn("fldInvoiceLblTotalBalanceDueDesc", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceLblTotalBalanceDueDesc)
            Me.columnfldInvoiceIncludeLine = New Global.System.Data.DataColumn("fldInvoiceIncludeLine", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceIncludeLine)
            Me.columnfldInvoiceDblUnderline = New Global.System.Data.DataColumn("fldInvoiceDblUnderline", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceDblUnderline)
            Me.columnfldInvoiceFontType = New Global.System.Data.DataColumn("fldInvoiceFontType", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceFontType)
            Me.columnfldInvoiceFontSize = New Global.System.Data.DataColumn("fldInvoiceFontSize", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceFontSize)
            Me.columnfldInvoiceSupressPennies = New Global.System.Data.DataColumn("fldInvoiceSupressPennies", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceSupressPennies)
            Me.columnfldInvoiceExpenseOverrideAmount = New Global.System.Data.DataColumn("fldInvoiceExpenseOverrideAmount", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceExpenseOverrideAmount)
            Me.columnfldInvoiceExpenseOverrideDesc = New Global.System.Data.DataColumn("fldInvoiceExpenseOverrideDesc", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceExpenseOverrideDesc)
            Me.columnfldDateSortedHideHours = New Global.System.Data.DataColumn("fldDateSortedHideHours", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldDateSortedHideHours)
            Me.columnfldDateSortedHideStaff = New Global.System.Data.DataColumn("fldDateSortedHideStaff", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldDateSortedHideStaff)
            Me.columnfldExpenseOverride = New Global.System.Data.DataColumn("fldExpenseOverride", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldExpenseOverride)
            Me.columnfldInvoiceGLID = New Global.System.Data.DataColumn("fldInvoiceGLID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceGLID)
            Me.columnfldInvoiceUseLetterheadGraphic = New Global.System.Data.DataColumn("fldInvoiceUseLetterheadGraphic", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceUseLetterheadGraphic)
            Me.columnfldinvoiceZeroAmountDesc = New Global.System.Data.DataColumn("fldinvoiceZeroAmountDesc", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldinvoiceZeroAmountDesc)
            Me.columnfldInvoiceBalanceTotal = New Global.System.Data.DataColumn("fldInvoiceBalanceTotal", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceBalanceTotal)
            Me.columnfldInvoiceDefaultPrintHours = New Global.System.Data.DataColumn("fldInvoiceDefaultPrintHours", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceDefaultPrintHours)
            Me.columnfldInvoiceDefaultPrintRates = New Global.System.Data.DataColumn("fldInvoiceDefaultPrintRates", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceDefaultPrintRates)
            Me.columnfldInvoiceDefaultPrintColumns = New Global.System.Data.DataColumn("fldInvoiceDefaultPrintColumns", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceDefaultPrintColumns)
            Me.columnfldDateSortedHideRate = New Global.System.Data.DataColumn("fldDateSortedHideRate", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldDateSortedHideRate)
            Me.columnfldLetterShowRates = New Global.System.Data.DataColumn("fldLetterShowRates", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldLetterShowRates)
            Me.columnfldInvoiceUnderlineTotal = New Global.System.Data.DataColumn("fldInvoiceUnderlineTotal", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceUnderlineTotal)
            Me.columnfldInvoiceTotalLineDescriptionExp = New Global.System.Data.DataColumn("fldInvoiceTotalLineDescriptionExp", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceTotalLineDescriptionExp)
            Me.columnfldInvoiceDefaultLongWorkCodes = New Global.System.Data.DataColumn("fldInvoiceDefaultLongWorkCodes", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceDefaultLongWorkCodes)
            Me.columnfldInvoiceTypeNewID = New Global.System.Data.DataColumn("fldInvoiceTypeNewID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceTypeNewID)
            Me.columnfldInvoiceLevelofDetail = New Global.System.Data.DataColumn("fldInvoiceLevelofDetail", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceLevelofDetail)
            Me.columnfldHasLateCharge = New Global.System.Data.DataColumn("fldHasLateCharge", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldHasLateCharge)
            Me.columnfldLateChargeType = New Global.System.Data.DataColumn("fldLateChargeType", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldLateChargeType)
            Me.columnfldLateChargeInterestRate = New Global.System.Data.DataColumn("fldLateChargeInterestRate", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldLateChargeInterestRate)
            Me.columnfldLateChargeFlatFee = New Global.System.Data.DataColumn("fldLateChargeFlatFee", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldLateChargeFlatFee)
            Me.columnfldLateChargeEnable = New Global.System.Data.DataColumn("fldLateChargeEnable", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldLateChargeEnable)
            Me.columnfldLateChargeDescription = New Global.System.Data.DataColumn("fldLateChargeDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldLateChargeDescription)
            Me.columnfldInvoiceDefaultToBeEmailed = New Global.System.Data.DataColumn("fldInvoiceDefaultToBeEmailed", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceDefaultToBeEmailed)
            Me.columnfldInvoiceDefaultEmailFormat = New Global.System.Data.DataColumn("fldInvoiceDefaultEmailFormat", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceDefaultEmailFormat)
            Me.columnfldInvoicePrintTimeCardNotes = New Global.System.Data.DataColumn("fldInvoicePrintTimeCardNotes", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoicePrintTimeCardNotes)
            Me.columnfldInvoiceInlineExpenses = New Global.System.Data.DataColumn("fldInvoiceInlineExpenses", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceInlineExpenses)
            Me.columnfldInvoicePrintWorkCodes = New Global.System.Data.DataColumn("fldInvoicePrintWorkCodes", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoicePrintWorkCodes)
            Me.columnfldInvoiceNetDays = New Global.System.Data.DataColumn("fldInvoiceNetDays", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceNetDays)
            Me.columnfldAddedToQB = New Global.System.Data.DataColumn("fldAddedToQB", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldAddedToQB)
            Me.columnfldQBID = New Global.System.Data.DataColumn("fldQBID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldQBID)
            Me.columnfldQBHide = New Global.System.Data.DataColumn("fldQBHide", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldQBHide)
            Me.columnfldInvoicePrintAmounts = New Global.System.Data.DataColumn("fldInvoicePrintAmounts", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoicePrintAmounts)
            Me.columnfldInvoiceProjectID = New Global.System.Data.DataColumn("fldInvoiceProjectID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceProjectID)
            Me.columnfldQBErrorDescription = New Global.System.Data.DataColumn("fldQBErrorDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldQBErrorDescription)
            Me.columnfldInvoiceNowDate = New Global.System.Data.DataColumn("fldInvoiceNowDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceNowDate)
            Me.columnfldInvoiceHideZeroTimeCards = New Global.System.Data.DataColumn("fldInvoiceHideZeroTimeCards", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceHideZeroTimeCards)
            Me.columnfldAudit = New Global.System.Data.DataColumn("fldAudit", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldAudit)
            Me.columnfldApplyAmount = New Global.System.Data.DataColumn("fldApplyAmount", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldApplyAmount)
            Me.columnfldInvoiceIncludeExpenseNotes = New Global.System.Data.DataColumn("fldInvoiceIncludeExpenseNotes", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceIncludeExpenseNotes)
            Me.columnSSMA_TimeStamp = New Global.System.Data.DataColumn("SSMA_TimeStamp", GetType(Byte()), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSSMA_TimeStamp)
            Me.columnfldInvoicePrintExpense = New Global.System.Data.DataColumn("fldInvoicePrintExpense", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoicePrintExpense)
            Me.columnfldQBInvoiceClassListID = New Global.System.Data.DataColumn("fldQBInvoiceClassListID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldQBInvoiceClassListID)
            Me.columnfldFinanceChargeAmount = New Global.System.Data.DataColumn("fldFinanceChargeAmount", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldFinanceChargeAmount)
            Me.columnShowStaff = New Global.System.Data.DataColumn("ShowStaff", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnShowStaff)
            Me.columnInvoiceAmountComplete = New Global.System.Data.DataColumn("InvoiceAmountComplete", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnInvoiceAmountComplete)
            Me.columnPaymentCouponLocation = New Global.System.Data.DataColumn("PaymentCouponLocation", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPaymentCouponLocation)
            Me.columnSalesTaxDescription = New Global.System.Data.DataColumn("SalesTaxDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSalesTaxDescription)
            Me.columnSalesTaxAmount = New Global.System.Data.DataColumn("SalesTaxAmount", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSalesTaxAmount)
            Me.columnfldInvoiceDefaultPrintStaff = New Global.System.Data.DataColumn("fldInvoiceDefaultPrintStaff", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceDefaultPrintStaff)
            Me.columnfldInvoiceDefaultPrintStaffOptions = New Global.System.Data.DataColumn("fldInvoiceDefaultPrintStaffOptions", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldInvoiceDefaultPrintStaffOptions)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnfldInvoiceID}, true))
            Me.columnfldInvoiceID.AutoIncrement = true
            Me.columnfldInvoiceID.AutoIncrementSeed = -1
            Me.columnfldInvoiceID.AutoIncrementStep = -1
            Me.columnfldInvoiceID.AllowDBNull = false
            Me.columnfldInvoiceID.ReadOnly = true
            Me.columnfldInvoiceID.Unique = true
            Me.columnfldInvoiceBillingHeading.MaxLength = 2147483647
            Me.columnfldInvoiceBillingDesc.MaxLength = 2147483647
            Me.columnfldInvoiceBillingClosing.MaxLength = 2147483647
            Me.columnfldInvoiceCompanyName.MaxLength = 50
            Me.columnfldInvoiceCompanyAddressLine1.MaxLength = 50
            Me.columnfldInvoiceCompanyAddressLine2.MaxLength = 50
            Me.columnfldInvoiceCompanyCity.MaxLength = 50
            Me.columnfldInvoiceCompanyState.MaxLength = 50
            Me.columnfldInvoicecompanyZip.MaxLength = 50
            Me.columnfldInvoiceBillingAddress.MaxLength = 2147483647
            Me.columnfldInvoiceTotalLineDescription.MaxLength = 50
            Me.columnfldInvoiceDiscountDesc.MaxLength = 50
            Me.columnfldInvoiceLblPreviousBalanceDesc.MaxLength = 50
            Me.columnfldInvoiceLblPaymentDesc.MaxLength = 50
            Me.columnfldInvoiceLblTotalBalanceDueDesc.MaxLength = 50
            Me.columnfldInvoiceFontType.AllowDBNull = false
            Me.columnfldInvoiceFontType.MaxLength = 50
            Me.columnfldInvoiceFontSize.AllowDBNull = false
            Me.columnfldInvoiceExpenseOverrideDesc.MaxLength = 2147483647
            Me.columnfldinvoiceZeroAmountDesc.MaxLength = 20
            Me.columnfldInvoiceTotalLineDescriptionExp.MaxLength = 60
            Me.columnfldLateChargeDescription.MaxLength = 50
            Me.columnfldQBID.MaxLength = 255
            Me.columnfldQBErrorDescription.MaxLength = 2147483647
            Me.columnfldAudit.MaxLength = 2147483647
            Me.columnSSMA_TimeStamp.ReadOnly = true
            Me.columnfldQBInvoiceClassListID.MaxLength = 255
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Function NewtblInvoiceRow() As tblInvoiceRow
            Return CType(Me.NewRow,tblInvoiceRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New tblInvoiceRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(tblInvoiceRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.tblInvoiceRowChangedEvent) Is Nothing) Then
                RaiseEvent tblInvoiceRowChanged(Me, New tblInvoiceRowChangeEvent(CType(e.Row,tblInvoiceRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.tblInvoiceRowChangingEvent) Is Nothing) Then
                RaiseEvent tblInvoiceRowChanging(Me, New tblInvoiceRowChangeEvent(CType(e.Row,tblInvoiceRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.tblInvoiceRowDeletedEvent) Is Nothing) Then
                RaiseEvent tblInvoiceRowDeleted(Me, New tblInvoiceRowChangeEvent(CType(e.Row,tblInvoiceRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.tblInvoiceRowDeletingEvent) Is Nothing) Then
                RaiseEvent tblInvoiceRowDeleting(Me, New tblInvoiceRowChangeEvent(CType(e.Row,tblInvoiceRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Sub RemovetblInvoiceRow(ByVal row As tblInvoiceRow)
            Me.Rows.Remove(row)
        End Sub
        
    End Class
    
End Class
