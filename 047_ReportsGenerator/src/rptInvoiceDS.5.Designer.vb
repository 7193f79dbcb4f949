Option Strict Off
Option Explicit On

Partial Public Class rptInvoiceDS
    Inherits Global.System.Data.DataSet
    
    Partial Public Class tblInvoiceRow
        Inherits Global.System.Data.DataRow
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceLblTotalBalanceDueDesc() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceLblTotalBalanceDueDescColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceLblTotalBalanceDueDesc' in table 'tblInvoice' is DBNull"& _ 
                            ".", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceLblTotalBalanceDueDescColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceIncludeLine() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceIncludeLineColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceIncludeLine' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceIncludeLineColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceDblUnderline() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceDblUnderlineColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceDblUnderline' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceDblUnderlineColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceFontType() As String
            Get
                Return CType(Me(Me.tabletblInvoice.fldInvoiceFontTypeColumn),String)
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceFontTypeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceFontSize() As Integer
            Get
                Return CType(Me(Me.tabletblInvoice.fldInvoiceFontSizeColumn),Integer)
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceFontSizeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceSupressPennies() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceSupressPenniesColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceSupressPennies' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceSupressPenniesColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceExpenseOverrideAmount() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceExpenseOverrideAmountColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceExpenseOverrideAmount' in table 'tblInvoice' is DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceExpenseOverrideAmountColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceExpenseOverrideDesc() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceExpenseOverrideDescColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceExpenseOverrideDesc' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceExpenseOverrideDescColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldDateSortedHideHours() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldDateSortedHideHoursColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldDateSortedHideHours' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldDateSortedHideHoursColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldDateSortedHideStaff() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldDateSortedHideStaffColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldDateSortedHideStaff' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldDateSortedHideStaffColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldExpenseOverride() As Short
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldExpenseOverrideColumn),Short)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldExpenseOverride' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldExpenseOverrideColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceGLID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceGLIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceGLID' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceGLIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceUseLetterheadGraphic() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceUseLetterheadGraphicColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceUseLetterheadGraphic' in table 'tblInvoice' is DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceUseLetterheadGraphicColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldinvoiceZeroAmountDesc() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldinvoiceZeroAmountDescColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldinvoiceZeroAmountDesc' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldinvoiceZeroAmountDescColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceBalanceTotal() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceBalanceTotalColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceBalanceTotal' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceBalanceTotalColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceDefaultPrintHours() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceDefaultPrintHoursColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceDefaultPrintHours' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceDefaultPrintHoursColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceDefaultPrintRates() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceDefaultPrintRatesColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceDefaultPrintRates' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceDefaultPrintRatesColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceDefaultPrintColumns() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceDefaultPrintColumnsColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceDefaultPrintColumns' in table 'tblInvoice' is DBNull"& _ 
                            ".", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceDefaultPrintColumnsColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldDateSortedHideRate() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldDateSortedHideRateColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldDateSortedHideRate' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldDateSortedHideRateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldLetterShowRates() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldLetterShowRatesColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldLetterShowRates' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldLetterShowRatesColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceUnderlineTotal() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceUnderlineTotalColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceUnderlineTotal' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceUnderlineTotalColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceTotalLineDescriptionExp() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceTotalLineDescriptionExpColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceTotalLineDescriptionExp' in table 'tblInvoice' is DB"& _ 
                            "Null.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceTotalLineDescriptionExpColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceDefaultLongWorkCodes() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceDefaultLongWorkCodesColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceDefaultLongWorkCodes' in table 'tblInvoice' is DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceDefaultLongWorkCodesColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceTypeNewID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceTypeNewIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceTypeNewID' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceTypeNewIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceLevelofDetail() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceLevelofDetailColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceLevelofDetail' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceLevelofDetailColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldHasLateCharge() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldHasLateChargeColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldHasLateCharge' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldHasLateChargeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldLateChargeType() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldLateChargeTypeColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldLateChargeType' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldLateChargeTypeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldLateChargeInterestRate() As Double
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldLateChargeInterestRateColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldLateChargeInterestRate' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldLateChargeInterestRateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldLateChargeFlatFee() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldLateChargeFlatFeeColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldLateChargeFlatFee' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldLateChargeFlatFeeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldLateChargeEnable() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldLateChargeEnableColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldLateChargeEnable' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldLateChargeEnableColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldLateChargeDescription() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldLateChargeDescriptionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldLateChargeDescription' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldLateChargeDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceDefaultToBeEmailed() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceDefaultToBeEmailedColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceDefaultToBeEmailed' in table 'tblInvoice' is DBNull"& _ 
                            ".", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceDefaultToBeEmailedColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceDefaultEmailFormat() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceDefaultEmailFormatColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceDefaultEmailFormat' in table 'tblInvoice' is DBNull."& _ 
                            "", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceDefaultEmailFormatColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoicePrintTimeCardNotes() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoicePrintTimeCardNotesColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoicePrintTimeCardNotes' in table 'tblInvoice' is DBNull"& _ 
                            ".", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoicePrintTimeCardNotesColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceInlineExpenses() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceInlineExpensesColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceInlineExpenses' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceInlineExpensesColumn) = value
            End Set
        End Property
        
    End Class
    
End Class
