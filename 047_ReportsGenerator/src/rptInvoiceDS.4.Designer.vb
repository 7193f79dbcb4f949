Option Strict Off
Option Explicit On

Partial Public Class rptInvoiceDS
    Inherits Global.System.Data.DataSet
    
    Partial Public Class tblInvoiceRow
        Inherits Global.System.Data.DataRow
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceID() As Integer
            Get
                Return CType(Me(Me.tabletblInvoice.fldInvoiceIDColumn),Integer)
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceContactID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceContactIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceContactID' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceContactIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceNumber() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceNumberColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceNumber' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceDate' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceReconciled() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceReconciledColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceReconciled' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceReconciledColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceSummaryAmount() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceSummaryAmountColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceSummaryAmount' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceSummaryAmountColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceAmount() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceAmountColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceAmount' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceAmountColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceTypeID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceTypeIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceTypeID' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceTypeIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoicePrintInvoiceNumber() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoicePrintInvoiceNumberColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoicePrintInvoiceNumber' in table 'tblInvoice' is DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoicePrintInvoiceNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceIncludeBillingHeading() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceIncludeBillingHeadingColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceIncludeBillingHeading' in table 'tblInvoice' is DB"& _ 
                            "Null.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceIncludeBillingHeadingColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceBillingHeading() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceBillingHeadingColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceBillingHeading' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceBillingHeadingColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceBillingDesc() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceBillingDescColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceBillingDesc' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceBillingDescColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceIncludeBillingClosing() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceIncludeBillingClosingColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceIncludeBillingClosing' in table 'tblInvoice' is DB"& _ 
                            "Null.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceIncludeBillingClosingColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceBillingClosing() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceBillingClosingColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceBillingClosing' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceBillingClosingColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceToBePrinted() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceToBePrintedColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceToBePrinted' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceToBePrintedColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceCompanyName() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceCompanyNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceCompanyName' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceCompanyNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceCompanyAddressLine1() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceCompanyAddressLine1Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceCompanyAddressLine1' in table 'tblInvoice' is DBN"& _ 
                            "ull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceCompanyAddressLine1Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceCompanyAddressLine2() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceCompanyAddressLine2Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceCompanyAddressLine2' in table 'tblInvoice' is DBN"& _ 
                            "ull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceCompanyAddressLine2Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceCompanyCity() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceCompanyCityColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceCompanyCity' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceCompanyCityColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceCompanyState() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceCompanyStateColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceCompanyState' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceCompanyStateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoicecompanyZip() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoicecompanyZipColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoicecompanyZip' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoicecompanyZipColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceBillingAddress() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceBillingAddressColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceBillingAddress' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceBillingAddressColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceStatusID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceStatusIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceStatusID' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceStatusIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoicePrintOnLetterhead() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoicePrintOnLetterheadColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoicePrintOnLetterhead' in table 'tblInvoice' is DBNull"& _ 
                            ".", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoicePrintOnLetterheadColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceTotalLineDescription() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceTotalLineDescriptionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceTotalLineDescription' in table 'tblInvoice' is DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceTotalLineDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldinvoiceBalance() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldinvoiceBalanceColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldinvoiceBalance' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldinvoiceBalanceColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceSelectForPayment() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceSelectForPaymentColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceSelectForPayment' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceSelectForPaymentColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceDiscountDesc() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceDiscountDescColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceDiscountDesc' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceDiscountDescColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceDiscount() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceDiscountColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceDiscount' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceDiscountColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceIncludeExpense() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceIncludeExpenseColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceIncludeExpense' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceIncludeExpenseColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceShowSubtotal() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceShowSubtotalColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceShowSubtotal' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceShowSubtotalColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoicePrintAging() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoicePrintAgingColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoicePrintAging' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoicePrintAgingColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoicePrintPrevBalancePayment() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoicePrintPrevBalancePaymentColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoicePrintPrevBalancePayment' in table 'tblInvoice' is DB"& _ 
                            "Null.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoicePrintPrevBalancePaymentColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceLblPreviousBalanceDesc() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceLblPreviousBalanceDescColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceLblPreviousBalanceDesc' in table 'tblInvoice' is DB"& _ 
                            "Null.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceLblPreviousBalanceDescColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldInvoiceLblPaymentDesc() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblInvoice.fldInvoiceLblPaymentDescColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldInvoiceLblPaymentDesc' in table 'tblInvoice' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblInvoice.fldInvoiceLblPaymentDescColumn) = value
            End Set
        End Property
        
    End Class
    
End Class
