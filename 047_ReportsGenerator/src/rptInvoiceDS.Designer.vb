Option Strict Off
Option Explicit On

Partial Public Class rptInvoiceDS
    Inherits Global.System.Data.DataSet
    
    Partial Public Class tblInvoiceDataTable
        Inherits Global.System.Data.TypedTableBase(Of tblInvoiceRow)
        
        Private columnfldInvoiceID As Global.System.Data.DataColumn
        
        Private columnfldInvoiceContactID As Global.System.Data.DataColumn
        
        Private columnfldInvoiceNumber As Global.System.Data.DataColumn
        
        Private columnfldInvoiceDate As Global.System.Data.DataColumn
        
        Private columnfldInvoiceReconciled As Global.System.Data.DataColumn
        
        Private columnfldInvoiceSummaryAmount As Global.System.Data.DataColumn
        
        Private columnfldInvoiceAmount As Global.System.Data.DataColumn
        
        Private columnfldInvoiceTypeID As Global.System.Data.DataColumn
        
        Private columnfldInvoicePrintInvoiceNumber As Global.System.Data.DataColumn
        
        Private columnfldInvoiceIncludeBillingHeading As Global.System.Data.DataColumn
        
        Private columnfldInvoiceBillingHeading As Global.System.Data.DataColumn
        
        Private columnfldInvoiceBillingDesc As Global.System.Data.DataColumn
        
        Private columnfldInvoiceIncludeBillingClosing As Global.System.Data.DataColumn
        
        Private columnfldInvoiceBillingClosing As Global.System.Data.DataColumn
        
        Private columnfldInvoiceToBePrinted As Global.System.Data.DataColumn
        
        Private columnfldInvoiceCompanyName As Global.System.Data.DataColumn
        
        Private columnfldInvoiceCompanyAddressLine1 As Global.System.Data.DataColumn
        
        Private columnfldInvoiceCompanyAddressLine2 As Global.System.Data.DataColumn
        
        Private columnfldInvoiceCompanyCity As Global.System.Data.DataColumn
        
        Private columnfldInvoiceCompanyState As Global.System.Data.DataColumn
        
        Private columnfldInvoicecompanyZip As Global.System.Data.DataColumn
        
        Private columnfldInvoiceBillingAddress As Global.System.Data.DataColumn
        
        Private columnfldInvoiceStatusID As Global.System.Data.DataColumn
        
        Private columnfldInvoicePrintOnLetterhead As Global.System.Data.DataColumn
        
        Private columnfldInvoiceTotalLineDescription As Global.System.Data.DataColumn
        
        Private columnfldinvoiceBalance As Global.System.Data.DataColumn
        
        Private columnfldInvoiceSelectForPayment As Global.System.Data.DataColumn
        
        Private columnfldInvoiceDiscountDesc As Global.System.Data.DataColumn
        
        Private columnfldInvoiceDiscount As Global.System.Data.DataColumn
        
        Private columnfldInvoiceIncludeExpense As Global.System.Data.DataColumn
        
        Private columnfldInvoiceShowSubtotal As Global.System.Data.DataColumn
        
        Private columnfldInvoicePrintAging As Global.System.Data.DataColumn
        
        Private columnfldInvoicePrintPrevBalancePayment As Global.System.Data.DataColumn
        
        Private columnfldInvoiceLblPreviousBalanceDesc As Global.System.Data.DataColumn
        
        Private columnfldInvoiceLblPaymentDesc As Global.System.Data.DataColumn
        
        Private columnfldInvoiceLblTotalBalanceDueDesc As Global.System.Data.DataColumn
        
        Private columnfldInvoiceIncludeLine As Global.System.Data.DataColumn
        
        Private columnfldInvoiceDblUnderline As Global.System.Data.DataColumn
        
        Private columnfldInvoiceFontType As Global.System.Data.DataColumn
        
        Private columnfldInvoiceFontSize As Global.System.Data.DataColumn
        
        Private columnfldInvoiceSupressPennies As Global.System.Data.DataColumn
        
        Private columnfldInvoiceExpenseOverrideAmount As Global.System.Data.DataColumn
        
        Private columnfldInvoiceExpenseOverrideDesc As Global.System.Data.DataColumn
        
        Private columnfldDateSortedHideHours As Global.System.Data.DataColumn
        
        Private columnfldDateSortedHideStaff As Global.System.Data.DataColumn
        
        Private columnfldExpenseOverride As Global.System.Data.DataColumn
        
        Private columnfldInvoiceGLID As Global.System.Data.DataColumn
        
        Private columnfldInvoiceUseLetterheadGraphic As Global.System.Data.DataColumn
        
        Private columnfldinvoiceZeroAmountDesc As Global.System.Data.DataColumn
        
        Private columnfldInvoiceBalanceTotal As Global.System.Data.DataColumn
        
        Private columnfldInvoiceDefaultPrintHours As Global.System.Data.DataColumn
        
        Private columnfldInvoiceDefaultPrintRates As Global.System.Data.DataColumn
        
        Private columnfldInvoiceDefaultPrintColumns As Global.System.Data.DataColumn
        
        Private columnfldDateSortedHideRate As Global.System.Data.DataColumn
        
        Private columnfldLetterShowRates As Global.System.Data.DataColumn
        
        Private columnfldInvoiceUnderlineTotal As Global.System.Data.DataColumn
        
        Private columnfldInvoiceTotalLineDescriptionExp As Global.System.Data.DataColumn
        
        Private columnfldInvoiceDefaultLongWorkCodes As Global.System.Data.DataColumn
        
        Private columnfldInvoiceTypeNewID As Global.System.Data.DataColumn
        
        Private columnfldInvoiceLevelofDetail As Global.System.Data.DataColumn
        
        Private columnfldHasLateCharge As Global.System.Data.DataColumn
        
        Private columnfldLateChargeType As Global.System.Data.DataColumn
        
        Private columnfldLateChargeInterestRate As Global.System.Data.DataColumn
        
        Private columnfldLateChargeFlatFee As Global.System.Data.DataColumn
        
        Private columnfldLateChargeEnable As Global.System.Data.DataColumn
        
        Private columnfldLateChargeDescription As Global.System.Data.DataColumn
        
        Private columnfldInvoiceDefaultToBeEmailed As Global.System.Data.DataColumn
        
        Private columnfldInvoiceDefaultEmailFormat As Global.System.Data.DataColumn
        
        Private columnfldInvoicePrintTimeCardNotes As Global.System.Data.DataColumn
        
        Private columnfldInvoiceInlineExpenses As Global.System.Data.DataColumn
        
        Private columnfldInvoicePrintWorkCodes As Global.System.Data.DataColumn
        
        Private columnfldInvoiceNetDays As Global.System.Data.DataColumn
        
        Private columnfldAddedToQB As Global.System.Data.DataColumn
        
        Private columnfldQBID As Global.System.Data.DataColumn
        
        Private columnfldQBHide As Global.System.Data.DataColumn
        
        Private columnfldInvoicePrintAmounts As Global.System.Data.DataColumn
        
        Private columnfldInvoiceProjectID As Global.System.Data.DataColumn
        
        Private columnfldQBErrorDescription As Global.System.Data.DataColumn
        
        Private columnfldInvoiceNowDate As Global.System.Data.DataColumn
        
        Private columnfldInvoiceHideZeroTimeCards As Global.System.Data.DataColumn
        
        Private columnfldAudit As Global.System.Data.DataColumn
        
        Private columnfldApplyAmount As Global.System.Data.DataColumn
        
        Private columnfldInvoiceIncludeExpenseNotes As Global.System.Data.DataColumn
        
        Private columnSSMA_TimeStamp As Global.System.Data.DataColumn
        
        Private columnfldInvoicePrintExpense As Global.System.Data.DataColumn
        
        Private columnfldQBInvoiceClassListID As Global.System.Data.DataColumn
        
        Private columnfldFinanceChargeAmount As Global.System.Data.DataColumn
        
        Private columnShowStaff As Global.System.Data.DataColumn
        
        Private columnInvoiceAmountComplete As Global.System.Data.DataColumn
        
        Private columnPaymentCouponLocation As Global.System.Data.DataColumn
        
        Private columnSalesTaxDescription As Global.System.Data.DataColumn
        
        Private columnSalesTaxAmount As Global.System.Data.DataColumn
        
        Private columnfldInvoiceDefaultPrintStaff As Global.System.Data.DataColumn
        
        Private columnfldInvoiceDefaultPrintStaffOptions As Global.System.Data.DataColumn
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event tblInvoiceRowChanged As tblInvoiceRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event tblInvoiceRowDeleting As tblInvoiceRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event tblInvoiceRowDeleted As tblInvoiceRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overloads Sub AddtblInvoiceRow(ByVal row As tblInvoiceRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overloads Function AddtblInvoiceRow( _
                    ByVal fldInvoiceContactID As Integer,  _
                    ByVal fldInvoiceNumber As Integer,  _
                    ByVal fldInvoiceDate As Date,  _
                    ByVal fldInvoiceReconciled As Boolean,  _
                    ByVal fldInvoiceSummaryAmount As Decimal,  _
                    ByVal fldInvoiceAmount As Decimal,  _
                    ByVal fldInvoiceTypeID As Integer,  _
                    ByVal fldInvoicePrintInvoiceNumber As Boolean,  _
                    ByVal fldInvoiceIncludeBillingHeading As Boolean,  _
                    ByVal fldInvoiceBillingHeading As String,  _
                    ByVal fldInvoiceBillingDesc As String,  _
                    ByVal fldInvoiceIncludeBillingClosing As Boolean,  _
                    ByVal fldInvoiceBillingClosing As String,  _
                    ByVal fldInvoiceToBePrinted As Boolean,  _
                    ByVal fldInvoiceCompanyName As String,  _
                    ByVal fldInvoiceCompanyAddressLine1 As String,  _
                    ByVal fldInvoiceCompanyAddressLine2 As String,  _
                    ByVal fldInvoiceCompanyCity As String,  _
                    ByVal fldInvoiceCompanyState As String,  _
                    ByVal fldInvoicecompanyZip As String,  _
                    ByVal fldInvoiceBillingAddress As String,  _
                    ByVal fldInvoiceStatusID As Integer,  _
                    ByVal fldInvoicePrintOnLetterhead As Boolean,  _
                    ByVal fldInvoiceTotalLineDescription As String,  _
                    ByVal fldinvoiceBalance As Decimal,  _
                    ByVal fldInvoiceSelectForPayment As Boolean,  _
                    ByVal fldInvoiceDiscountDesc As String,  _
                    ByVal fldInvoiceDiscount As Decimal,  _
                    ByVal fldInvoiceIncludeExpense As Boolean,  _
                    ByVal fldInvoiceShowSubtotal As Boolean,  _
                    ByVal fldInvoicePrintAging As Boolean,  _
                    ByVal fldInvoicePrintPrevBalancePayment As Boolean,  _
                    ByVal fldInvoiceLblPreviousBalanceDesc As String,  _
                    ByVal fldInvoiceLblPaymentDesc As String,  _
                    ByVal fldInvoiceLblTotalBalanceDueDesc As String,  _
                    ByVal fldInvoiceIncludeLine As Boolean,  _
                    ByVal fldInvoiceDblUnderline As Boolean,  _
                    ByVal fldInvoiceFontType As String,  _
                    ByVal fldInvoiceFontSize As Integer,  _
                    ByVal fldInvoiceSupressPennies As Boolean,  _
                    ByVal fldInvoiceExpenseOverrideAmount As Decimal,  _
                    ByVal fldInvoiceExpenseOverrideDesc As String,  _
                    ByVal fldDateSortedHideHours As Boolean,  _
                    ByVal fldDateSortedHideStaff As Boolean,  _
                    ByVal fldExpenseOverride As Short,  _
                    ByVal fldInvoiceGLID As Integer,  _
                    ByVal fldInvoiceUseLetterheadGraphic As Boolean,  _
                    ByVal fldinvoiceZeroAmountDesc As String,  _
                    ByVal fldInvoiceBalanceTotal As Decimal,  _
                    ByVal fldInvoiceDefaultPrintHours As Boolean,  _
                    ByVal fldInvoiceDefaultPrintRates As Boolean,  _
                    ByVal fldInvoiceDefaultPrintColumns As Boolean,  _
                    ByVal fldDateSortedHideRate As Boolean,  _
                    ByVal fldLetterShowRates As Boolean,  _
                    ByVal fldInvoiceUnderlineTotal As Boolean,  _
                    ByVal fldInvoiceTotalLineDescriptionExp As String,  _
                    ByVal fldInvoiceDefaultLongWorkCodes As Boolean,  _
                    ByVal fldInvoiceTypeNewID As Integer,  _
                    ByVal fldInvoiceLevelofDetail As Integer,  _
                    ByVal fldHasLateCharge As Boolean,  _
                    ByVal fldLateChargeType As Integer,  _
                    ByVal fldLateChargeInterestRate As Double,  _
                    ByVal fldLateChargeFlatFee As Decimal,  _
                    ByVal fldLateChargeEnable As Boolean,  _
                    ByVal fldLateChargeDescription As String,  _
                    ByVal fldInvoiceDefaultToBeEmailed As Boolean,  _
                    ByVal fldInvoiceDefaultEmailFormat As Integer,  _
                    ByVal fldInvoicePrintTimeCardNotes As Boolean,  _
                    ByVal fldInvoiceInlineExpenses As Boolean,  _
                    ByVal fldInvoicePrintWorkCodes As Boolean,  _
                    ByVal fldInvoiceNetDays As Integer,  _
                    ByVal fldAddedToQB As Boolean,  _
                    ByVal fldQBID As String,  _
                    ByVal fldQBHide As Boolean,  _
                    ByVal fldInvoicePrintAmounts As Boolean,  _
                    ByVal fldInvoiceProjectID As Integer,  _
                    ByVal fldQBErrorDescription As String,  _
                    ByVal fldInvoiceNowDate As Date,  _
                    ByVal fldInvoiceHideZeroTimeCards As Boolean,  _
                    ByVal fldAudit As String,  _
                    ByVal fldApplyAmount As Decimal,  _
                    ByVal fldInvoiceIncludeExpenseNotes As Boolean,  _
                    ByVal SSMA_TimeStamp() As Byte,  _
                    ByVal fldInvoicePrintExpense As Boolean,  _
                    ByVal fldQBInvoiceClassListID As String,  _
                    ByVal fldFinanceChargeAmount As Double,  _
                    ByVal ShowStaff As Boolean,  _
                    ByVal InvoiceAmountComplete As Double,  _
                    ByVal PaymentCouponLocation As Integer,  _
                    ByVal SalesTaxDescription As String,  _
                    ByVal SalesTaxAmount As Double,  _
                    ByVal fldInvoiceDefaultPrintStaff As Boolean,  _
                    ByVal fldInvoiceDefaultPrintStaffOptions As Integer) As tblInvoiceRow
            Dim rowtblInvoiceRow As tblInvoiceRow = CType(Me.NewRow,tblInvoiceRow)
            Dim columnValuesArray() As Object = New Object() {Nothing, fldInvoiceContactID, fldInvoiceNumber, fldInvoiceDate, fldInvoiceReconciled, fldInvoiceSummaryAmount, fldInvoiceAmount, fldInvoiceTypeID, fldInvoicePrintInvoiceNumber, fldInvoiceIncludeBillingHeading, fldInvoiceBillingHeading, fldInvoiceBillingDesc, fldInvoiceIncludeBillingClosing, fldInvoiceBillingClosing, fldInvoiceToBePrinted, fldInvoiceCompanyName, fldInvoiceCompanyAddressLine1, fldInvoiceCompanyAddressLine2, fldInvoiceCompanyCity, fldInvoiceCompanyState, fldInvoicecompanyZip, fldInvoiceBillingAddress, fldInvoiceStatusID, fldInvoicePrintOnLetterhead, fldInvoiceTotalLineDescription, fldinvoiceBalance, fldInvoiceSelectForPayment, fldInvoiceDiscountDesc, fldInvoiceDiscount, fldInvoiceIncludeExpense, fldInvoiceShowSubtotal, fldInvoicePrintAging, fldInvoicePrintPrevBalancePayment, fldInvoiceLblPreviousBalanceDesc, fldInvoiceLblPaymentDesc, fldInvoiceLblTotalBalanceDueDesc, fldInvoiceIncludeLine, fldInvoiceDblUnderline, fldInvoiceFontType, fldInvoiceFontSize, fldInvoiceSupressPennies, fldInvoiceExpenseOverrideAmount, fldInvoiceExpenseOverrideDesc, fldDateSortedHideHours, fldDateSortedHideStaff, fldExpenseOverride, fldInvoiceGLID, fldInvoiceUseLetterheadGraphic, fldinvoiceZeroAmountDesc, fldInvoiceBalanceTotal, fldInvoiceDefaultPrintHours, fldInvoiceDefaultPrintRates, fldInvoiceDefaultPrintColumns, fldDateSortedHideRate, fldLetterShowRates, fldInvoiceUnderlineTotal, fldInvoiceTotalLineDescriptionExp, fldInvoiceDefaultLongWorkCodes, fldInvoiceTypeNewID, fldInvoiceLevelofDetail, fldHasLateCharge, fldLateChargeType, fldLateChargeInterestRate, fldLateChargeFlatFee, fldLateChargeEnable, fldLateChargeDescription, fldInvoiceDefaultToBeEmailed, fldInvoiceDefaultEmailFormat, fldInvoicePrintTimeCardNotes, fldInvoiceInlineExpenses, fldInvoicePrintWorkCodes, fldInvoiceNetDays, fldAddedToQB, fldQBID, fldQBHide, fldInvoicePrintAmounts, fldInvoiceProjectID, fldQBErrorDescription, fldInvoiceNowDate, fldInvoiceHideZeroTimeCards, fldAudit, fldApplyAmount, fldInvoiceIncludeExpenseNotes, SSMA_TimeStamp, fldInvoicePrintExpense, fldQBInvoiceClassListID, fldFinanceChargeAmount, ShowStaff, InvoiceAmountComplete, PaymentCouponLocation, SalesTaxDescription, SalesTaxAmount, fldInvoiceDefaultPrintStaff, fldInvoiceDefaultPrintStaffOptions}
            rowtblInvoiceRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowtblInvoiceRow)
            Return rowtblInvoiceRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Function FindByfldInvoiceID(ByVal fldInvoiceID As Integer) As tblInvoiceRow
            Return CType(Me.Rows.Find(New Object() {fldInvoiceID}),tblInvoiceRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As tblInvoiceDataTable = CType(MyBase.Clone,tblInvoiceDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New tblInvoiceDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnfldInvoiceID = MyBase.Columns("fldInvoiceID")
            Me.columnfldInvoiceContactID = MyBase.Columns("fldInvoiceContactID")
            Me.columnfldInvoiceNumber = MyBase.Columns("fldInvoiceNumber")
            Me.columnfldInvoiceDate = MyBase.Columns("fldInvoiceDate")
            Me.columnfldInvoiceReconciled = MyBase.Columns("fldInvoiceReconciled")
            Me.columnfldInvoiceSummaryAmount = MyBase.Columns("fldInvoiceSummaryAmount")
            Me.columnfldInvoiceAmount = MyBase.Columns("fldInvoiceAmount")
            Me.columnfldInvoiceTypeID = MyBase.Columns("fldInvoiceTypeID")
            Me.columnfldInvoicePrintInvoiceNumber = MyBase.Columns("fldInvoicePrintInvoiceNumber")
            Me.columnfldInvoiceIncludeBillingHeading = MyBase.Columns("fldInvoiceIncludeBillingHeading")
            Me.columnfldInvoiceBillingHeading = MyBase.Columns("fldInvoiceBillingHeading")
            Me.columnfldInvoiceBillingDesc = MyBase.Columns("fldInvoiceBillingDesc")
            Me.columnfldInvoiceIncludeBillingClosing = MyBase.Columns("fldInvoiceIncludeBillingClosing")
            Me.columnfldInvoiceBillingClosing = MyBase.Columns("fldInvoiceBillingClosing")
            Me.columnfldInvoiceToBePrinted = MyBase.Columns("fldInvoiceToBePrinted")
            Me.columnfldInvoiceCompanyName = MyBase.Columns("fldInvoiceCompanyName")
            Me.columnfldInvoiceCompanyAddressLine1 = MyBase.Columns("fldInvoiceCompanyAddressLine1")
            Me.columnfldInvoiceCompanyAddressLine2 = MyBase.Columns("fldInvoiceCompanyAddressLine2")
            Me.columnfldInvoiceCompanyCity = MyBase.Columns("fldInvoiceCompanyCity")
            Me.columnfldInvoiceCompanyState = MyBase.Columns("fldInvoiceCompanyState")
            Me.columnfldInvoicecompanyZip = MyBase.Columns("fldInvoicecompanyZip")
            Me.columnfldInvoiceBillingAddress = MyBase.Columns("fldInvoiceBillingAddress")
            Me.columnfldInvoiceStatusID = MyBase.Columns("fldInvoiceStatusID")
            Me.columnfldInvoicePrintOnLetterhead = MyBase.Columns("fldInvoicePrintOnLetterhead")
            Me.columnfldInvoiceTotalLineDescription = MyBase.Columns("fldInvoiceTotalLineDescription")
            Me.columnfldinvoiceBalance = MyBase.Columns("fldinvoiceBalance")
            Me.columnfldInvoiceSelectForPayment = MyBase.Columns("fldInvoiceSelectForPayment")
            Me.columnfldInvoiceDiscountDesc = MyBase.Columns("fldInvoiceDiscountDesc")
            Me.columnfldInvoiceDiscount = MyBase.Columns("fldInvoiceDiscount")
            Me.columnfldInvoiceIncludeExpense = MyBase.Columns("fldInvoiceIncludeExpense")
            Me.columnfldInvoiceShowSubtotal = MyBase.Columns("fldInvoiceShowSubtotal")
            Me.columnfldInvoicePrintAging = MyBase.Columns("fldInvoicePrintAging")
            Me.columnfldInvoicePrintPrevBalancePayment = MyBase.Columns("fldInvoicePrintPrevBalancePayment")
            Me.columnfldInvoiceLblPreviousBalanceDesc = MyBase.Columns("fldInvoiceLblPreviousBalanceDesc")
            Me.columnfldInvoiceLblPaymentDesc = MyBase.Columns("fldInvoiceLblPaymentDesc")
            Me.columnfldInvoiceLblTotalBalanceDueDesc = MyBase.Columns("fldInvoiceLblTotalBalanceDueDesc")
            Me.columnfldInvoiceIncludeLine = MyBase.Columns("fldInvoiceIncludeLine")
            Me.columnfldInvoiceDblUnderline = MyBase.Columns("fldInvoiceDblUnderline")
            Me.columnfldInvoiceFontType = MyBase.Columns("fldInvoiceFontType")
            Me.columnfldInvoiceFontSize = MyBase.Columns("fldInvoiceFontSize")
            Me.columnfldInvoiceSupressPennies = MyBase.Columns("fldInvoiceSupressPennies")
            Me.columnfldInvoiceExpenseOverrideAmount = MyBase.Columns("fldInvoiceExpenseOverrideAmount")
            Me.columnfldInvoiceExpenseOverrideDesc = MyBase.Columns("fldInvoiceExpenseOverrideDesc")
            Me.columnfldDateSortedHideHours = MyBase.Columns("fldDateSortedHideHours")
            Me.columnfldDateSortedHideStaff = MyBase.Columns("fldDateSortedHideStaff")
            Me.columnfldExpenseOverride = MyBase.Columns("fldExpenseOverride")
            Me.columnfldInvoiceGLID = MyBase.Columns("fldInvoiceGLID")
            Me.columnfldInvoiceUseLetterheadGraphic = MyBase.Columns("fldInvoiceUseLetterheadGraphic")
            Me.columnfldinvoiceZeroAmountDesc = MyBase.Columns("fldinvoiceZeroAmountDesc")
            Me.columnfldInvoiceBalanceTotal = MyBase.Columns("fldInvoiceBalanceTotal")
            Me.columnfldInvoiceDefaultPrintHours = MyBase.Columns("fldInvoiceDefaultPrintHours")
            Me.columnfldInvoiceDefaultPrintRates = MyBase.Columns("fldInvoiceDefaultPrintRates")
            Me.columnfldInvoiceDefaultPrintColumns = MyBase.Columns("fldInvoiceDefaultPrintColumns")
            Me.columnfldDateSortedHideRate = MyBase.Columns("fldDateSortedHideRate")
            Me.columnfldLetterShowRates = MyBase.Columns("fldLetterShowRates")
            Me.columnfldInvoiceUnderlineTotal = MyBase.Columns("fldInvoiceUnderlineTotal")
            Me.columnfldInvoiceTotalLineDescriptionExp = MyBase.Columns("fldInvoiceTotalLineDescriptionExp")
            Me.columnfldInvoiceDefaultLongWorkCodes = MyBase.Columns("fldInvoiceDefaultLongWorkCodes")
            Me.columnfldInvoiceTypeNewID = MyBase.Columns("fldInvoiceTypeNewID")
            Me.columnfldInvoiceLevelofDetail = MyBase.Columns("fldInvoiceLevelofDetail")
            Me.columnfldHasLateCharge = MyBase.Columns("fldHasLateCharge")
            Me.columnfldLateChargeType = MyBase.Columns("fldLateChargeType")
            Me.columnfldLateChargeInterestRate = MyBase.Columns("fldLateChargeInterestRate")
            Me.columnfldLateChargeFlatFee = MyBase.Columns("fldLateChargeFlatFee")
            Me.columnfldLateChargeEnable = MyBase.Columns("fldLateChargeEnable")
            Me.columnfldLateChargeDescription = MyBase.Columns("fldLateChargeDescription")
            Me.columnfldInvoiceDefaultToBeEmailed = MyBase.Columns("fldInvoiceDefaultToBeEmailed")
            Me.columnfldInvoiceDefaultEmailFormat = MyBase.Columns("fldInvoiceDefaultEmailFormat")
            Me.columnfldInvoicePrintTimeCardNotes = MyBase.Columns("fldInvoicePrintTimeCardNotes")
            Me.columnfldInvoiceInlineExpenses = MyBase.Columns("fldInvoiceInlineExpenses")
            Me.columnfldInvoicePrintWorkCodes = MyBase.Columns("fldInvoicePrintWorkCodes")
            Me.columnfldInvoiceNetDays = MyBase.Columns("fldInvoiceNetDays")
            Me.columnfldAddedToQB = MyBase.Columns("fldAddedToQB")
            Me.columnfldQBID = MyBase.Columns("fldQBID")
            Me.columnfldQBHide = MyBase.Columns("fldQBHide")
            Me.columnfldInvoicePrintAmounts = MyBase.Columns("fldInvoicePrintAmounts")
            Me.columnfldInvoiceProjectID = MyBase.Columns("fldInvoiceProjectID")
            Me.columnfldQBErrorDescription = MyBase.Columns("fldQBErrorDescription")
            Me.columnfldInvoiceNowDate = MyBase.Columns("fldInvoiceNowDate")
            Me.columnfldInvoiceHideZeroTimeCards = MyBase.Columns("fldInvoiceHideZeroTimeCards")
            Me.columnfldAudit = MyBase.Columns("fldAudit")
            Me.columnfldApplyAmount = MyBase.Columns("fldApplyAmount")
            Me.columnfldInvoiceIncludeExpenseNotes = MyBase.Columns("fldInvoiceIncludeExpenseNotes")
            Me.columnSSMA_TimeStamp = MyBase.Columns("SSMA_TimeStamp")
            Me.columnfldInvoicePrintExpense = MyBase.Columns("fldInvoicePrintExpense")
            Me.columnfldQBInvoiceClassListID = MyBase.Columns("fldQBInvoiceClassListID")
            Me.columnfldFinanceChargeAmount = MyBase.Columns("fldFinanceChargeAmount")
            Me.columnShowStaff = MyBase.Columns("ShowStaff")
            Me.columnInvoiceAmountComplete = MyBase.Columns("InvoiceAmountComplete")
            Me.columnPaymentCouponLocation = MyBase.Columns("PaymentCouponLocation")
            Me.columnSalesTaxDescription = MyBase.Columns("SalesTaxDescription")
            Me.columnSalesTaxAmount = MyBase.Columns("SalesTaxAmount")
            Me.columnfldInvoiceDefaultPrintStaff = MyBase.Columns("fldInvoiceDefaultPrintStaff")
            Me.columnfldInvoiceDefaultPrintStaffOptions = MyBase.Columns("fldInvoiceDefaultPrintStaffOptions")
        End Sub
        
    End Class
    
End Class
