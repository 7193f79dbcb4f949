Partial Public Class rptInvoiceDS
    Inherits Global.System.Data.DataSet
    
    Partial Public Class LineItemsRow
        Inherits Global.System.Data.DataRow
        
        Private tableLineItems As LineItemsDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property GroupByID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.GroupByIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'GroupByID' in table 'LineItems' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.GroupByIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property ServiceDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.ServiceDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ServiceDate' in table 'LineItems' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.ServiceDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property GroupByID2() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.GroupByID2Column),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'GroupByID2' in table 'LineItems' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.GroupByID2Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property EmployeeID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.EmployeeIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'EmployeeID' in table 'LineItems' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.EmployeeIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property ProjectID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.ProjectIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ProjectID' in table 'LineItems' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.ProjectIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property WorkCodeID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.WorkCodeIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'WorkCodeID' in table 'LineItems' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.WorkCodeIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldTimeCardID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.fldTimeCardIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldTimeCardID' in table 'LineItems' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.fldTimeCardIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldTimeCardContactID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.fldTimeCardContactIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldTimeCardContactID' in table 'LineItems' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.fldTimeCardContactIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldTimeCardInvoiceID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.fldTimeCardInvoiceIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldTimeCardInvoiceID' in table 'LineItems' is DBN"& _ 
                            "ull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.fldTimeCardInvoiceIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldTimeCardEmployeeID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.fldTimeCardEmployeeIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldTimeCardEmployeeID' in table 'LineItems' is DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.fldTimeCardEmployeeIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldTimeCardProjectID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.fldTimeCardProjectIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldTimeCardProjectID' in table 'LineItems' is DBNul"& _ 
                            "l.", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.fldTimeCardProjectIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldTimeCardWorkCodeID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.fldTimeCardWorkCodeIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldTimeCardWorkCodeID' in table 'LineItems' is DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.fldTimeCardWorkCodeIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldTimeCardStartTime() As Date
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.fldTimeCardStartTimeColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldTimeCardStartTime' in table 'LineItems' is DBNull"& _ 
                            ".", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.fldTimeCardStartTimeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldTimeCardEndTime() As Date
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.fldTimeCardEndTimeColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldTimeCardEndTime' in table 'LineItems' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.fldTimeCardEndTimeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldTimeCardTotalTime() As Double
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.fldTimeCardTotalTimeColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldTimeCardTotalTime' in table 'LineItems' is DBNull"& _ 
                            ".", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.fldTimeCardTotalTimeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldTimeCardDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.fldTimeCardDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldTimeCardDate' in table 'LineItems' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.fldTimeCardDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldTimeCardNote() As String
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.fldTimeCardNoteColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldTimeCardNote' in table 'LineItems' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.fldTimeCardNoteColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldTimeCardBillableTime() As Double
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.fldTimeCardBillableTimeColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldTimeCardBillableTime' in table 'LineItems' is DBN"& _ 
                            "ull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.fldTimeCardBillableTimeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldTimeCardBillable() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.fldTimeCardBillableColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldTimeCardBillable' in table 'LineItems' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.fldTimeCardBillableColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldTimeCardBillableRate() As Double
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.fldTimeCardBillableRateColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldTimeCardBillableRate' in table 'LineItems' is DB"& _ 
                            "Null.", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.fldTimeCardBillableRateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldTimeCardPayPeriod() As Date
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.fldTimeCardPayPeriodColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldTimeCardPayPeriod' in table 'LineItems' is DBNull"& _ 
                            ".", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.fldTimeCardPayPeriodColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldTimeCardReconciled() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.fldTimeCardReconciledColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldTimeCardReconciled' in table 'LineItems' is DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.fldTimeCardReconciledColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldTimeCardInvoiceCodeID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.fldTimeCardInvoiceCodeIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldTimeCardInvoiceCodeID' in table 'LineItems' is DB"& _ 
                            "Null.", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.fldTimeCardInvoiceCodeIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldTimeCardInvoiced() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.fldTimeCardInvoicedColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldTimeCardInvoiced' in table 'LineItems' is DBNull"& _ 
                            ".", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.fldTimeCardInvoicedColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldTimeCardMarkUpHrs() As Double
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.fldTimeCardMarkUpHrsColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldTimeCardMarkUpHrs' in table 'LineItems' is DBNull"& _ 
                            ".", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.fldTimeCardMarkUpHrsColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldTimeCardMarkUpDollars() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.fldTimeCardMarkUpDollarsColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldTimeCardMarkUpDollars' in table 'LineItems' is DB"& _ 
                            "Null.", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.fldTimeCardMarkUpDollarsColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldTimeCardExpense() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.fldTimeCardExpenseColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldTimeCardExpense' in table 'LineItems' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.fldTimeCardExpenseColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldTimeCardMileage() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.fldTimeCardMileageColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldTimeCardMileage' in table 'LineItems' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.fldTimeCardMileageColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldStatusID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.fldStatusIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldStatusID' in table 'LineItems' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.fldStatusIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldTimeCardInvoiceThisCard() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.fldTimeCardInvoiceThisCardColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldTimeCardInvoiceThisCard' in table 'LineItems' is D"& _ 
                            "BNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.fldTimeCardInvoiceThisCardColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldTimeCardWCNumericID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.fldTimeCardWCNumericIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldTimeCardWCNumericID' in table 'LineItems' is DBNul"& _ 
                            "l.", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.fldTimeCardWCNumericIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldProjectStatusID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.fldProjectStatusIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldProjectStatusID' in table 'LineItems' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.fldProjectStatusIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldHistoryID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.fldHistoryIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldHistoryID' in table 'LineItems' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.fldHistoryIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldTimeCardSource() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.fldTimeCardSourceColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldTimeCardSource' in table 'LineItems' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.fldTimeCardSourceColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldTimeCardSourceID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.fldTimeCardSourceIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldTimeCardSourceID' in table 'LineItems' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.fldTimeCardSourceIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldImported() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.fldImportedColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldImported' in table 'LineItems' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.fldImportedColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldImportDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tableLineItems.fldImportDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldImportDate' in table 'LineItems' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLineItems.fldImportDateColumn) = value
            End Set
        End Property
        
    End Class
    
End Class
