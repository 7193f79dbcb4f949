Option Strict Off
Option Explicit On

Partial Public Class rptFullContactData
    Inherits Global.System.Data.DataSet
    
    Partial Public Class tblContactsRow
        Inherits Global.System.Data.DataRow
        
        Private tabletblContacts As tblContactsDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldWebAddress() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldWebAddressColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldWebAddress' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldWebAddressColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldNotes() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldNotesColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldNotes' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldNotesColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldAssignedEmpID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldAssignedEmpIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldAssignedEmpID' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldAssignedEmpIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldFYEnding() As Date
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldFYEndingColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldFYEnding' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldFYEndingColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldEntityTypeID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldEntityTypeIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldEntityTypeID' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldEntityTypeIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldProfessionID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldProfessionIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldProfessionID' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldProfessionIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldIndustryID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldIndustryIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldIndustryID' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldIndustryIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldProductLine1ID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldProductLine1IDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldProductLine1ID' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldProductLine1IDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldProductLine2ID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldProductLine2IDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldProductLine2ID' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldProductLine2IDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldProductLine3ID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldProductLine3IDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldProductLine3ID' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldProductLine3IDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldPaymentTermID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldPaymentTermIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldPaymentTermID' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldPaymentTermIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldEmployeeID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldEmployeeIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldEmployeeID' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldEmployeeIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldTaxPrepFee() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldTaxPrepFeeColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldTaxPrepFee' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldTaxPrepFeeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldDOI() As Date
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldDOIColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldDOI' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldDOIColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldDOB() As Date
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldDOBColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldDOB' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldDOBColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldReferredBy() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldReferredByColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldReferredBy' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldReferredByColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldOwnerID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldOwnerIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldOwnerID' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldOwnerIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldReviewEstimates() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldReviewEstimatesColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldReviewEstimates' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldReviewEstimatesColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldStateID() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldStateIDColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldStateID' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldStateIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldOrganizerLabel() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldOrganizerLabelColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldOrganizerLabel' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldOrganizerLabelColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldPayrollLabel() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldPayrollLabelColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldPayrollLabel' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldPayrollLabelColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldSalesTaxReturnLabel() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldSalesTaxReturnLabelColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldSalesTaxReturnLabel' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldSalesTaxReturnLabelColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldEstimateLabel() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldEstimateLabelColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldEstimateLabel' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldEstimateLabelColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldPurchasingInfo() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldPurchasingInfoColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldPurchasingInfo' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldPurchasingInfoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldSendDemo() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldSendDemoColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldSendDemo' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldSendDemoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldBringDemo() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldBringDemoColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldBringDemo' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldBringDemoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldNetworkServices() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldNetworkServicesColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldNetworkServices' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldNetworkServicesColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldComputerServices() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldComputerServicesColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldComputerServices' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldComputerServicesColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldPrinterServices() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldPrinterServicesColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldPrinterServices' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldPrinterServicesColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldClientSince() As Date
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldClientSinceColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldClientSince' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldClientSinceColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldCountry() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldCountryColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldCountry' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldCountryColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldIntPhone() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldIntPhoneColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldIntPhone' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldIntPhoneColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldCurrent() As Boolean
            Get
                Return CType(Me(Me.tabletblContacts.fldCurrentColumn),Boolean)
            End Get
            Set
                Me(Me.tabletblContacts.fldCurrentColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldStateBoardNumber() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldStateBoardNumberColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldStateBoardNumber' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldStateBoardNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldEDDNumber() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldEDDNumberColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldEDDNumber' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldEDDNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldSalutation() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldSalutationColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldSalutation' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldSalutationColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldFormalName() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldFormalNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldFormalName' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldFormalNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldAccountingLabel() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldAccountingLabelColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldAccountingLabel' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldAccountingLabelColumn) = value
            End Set
        End Property
        
    End Class
    
End Class
