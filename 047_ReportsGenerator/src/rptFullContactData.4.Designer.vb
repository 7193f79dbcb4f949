Option Strict Off
Option Explicit On

Partial Public Class rptFullContactData
    Inherits Global.System.Data.DataSet
    
    Partial Public Class tblContactsRow
        Inherits Global.System.Data.DataRow
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldTaxLabel() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldTaxLabelColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldTaxLabel' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldTaxLabelColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldPersonalLabel() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldPersonalLabelColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldPersonalLabel' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldPersonalLabelColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldMarketingLabel() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldMarketingLabelColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldMarketingLabel' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldMarketingLabelColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldUD1Label() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldUD1LabelColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldUD1Label' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldUD1LabelColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldUD2Label() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldUD2LabelColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldUD2Label' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldUD2LabelColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldUD3Label() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldUD3LabelColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldUD3Label' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldUD3LabelColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldUD4Label() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldUD4LabelColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldUD4Label' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldUD4LabelColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldRelationshipTypeID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldRelationshipTypeIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldRelationshipTypeID' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldRelationshipTypeIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldCustom1() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldCustom1Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldCustom1' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldCustom1Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldCustom2() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldCustom2Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldCustom2' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldCustom2Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldCustom3() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldCustom3Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldCustom3' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldCustom3Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldCustom4() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldCustom4Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldCustom4' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldCustom4Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldUD5Label() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldUD5LabelColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldUD5Label' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldUD5LabelColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldUD6Label() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldUD6LabelColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldUD6Label' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldUD6LabelColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldUD7Label() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldUD7LabelColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldUD7Label' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldUD7LabelColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldUD8Label() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldUD8LabelColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldUD8Label' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldUD8LabelColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldMainPhone() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldMainPhoneColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldMainPhone' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldMainPhoneColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldMainExtension() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldMainExtensionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldMainExtension' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldMainExtensionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldCompanyID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldCompanyIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldCompanyID' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldCompanyIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldPrintAs() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldPrintAsColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldPrintAs' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldPrintAsColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldBillingManagerID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldBillingManagerIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldBillingManagerID' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldBillingManagerIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldAddressLine3() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldAddressLine3Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldAddressLine3' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldAddressLine3Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldRelationshipID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldRelationshipIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldRelationshipID' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldRelationshipIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldSalesTaxPercentage() As Single
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldSalesTaxPercentageColumn),Single)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldSalesTaxPercentage' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldSalesTaxPercentageColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldSpouseID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldSpouseIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldSpouseID' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldSpouseIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldOccupation() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldOccupationColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldOccupation' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldOccupationColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldMaritalStatus() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldMaritalStatusColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldMaritalStatus' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldMaritalStatusColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldCustom5() As String
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldCustom5Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldCustom5' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldCustom5Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldModifiedDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldModifiedDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldModifiedDate' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldModifiedDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldModifiedBy() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldModifiedByColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldModifiedBy' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldModifiedByColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldCreatedBy() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldCreatedByColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldCreatedBy' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldCreatedByColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldCreatedDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldCreatedDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldCreatedDate' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldCreatedDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldBillingContactID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletblContacts.fldBillingContactIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldBillingContactID' in table 'tblContacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletblContacts.fldBillingContactIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property tblMyCompanyInfoRow() As tblMyCompanyInfoRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("tblMyCompanyInfo_tblContacts")),tblMyCompanyInfoRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("tblMyCompanyInfo_tblContacts"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property tblContactsRowParent() As tblContactsRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("tblContacts_tblContacts")),tblContactsRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("tblContacts_tblContacts"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property tblEmployeesRow() As tblEmployeesRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("tblEmployees_tblContacts")),tblEmployeesRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("tblEmployees_tblContacts"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property tblEmployeesRowBytblEmployees_tblContacts1() As tblEmployeesRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("tblEmployees_tblContacts1")),tblEmployeesRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("tblEmployees_tblContacts1"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property valTblStatesRow() As valTblStatesRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("valTblStates_tblContacts")),valTblStatesRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("valTblStates_tblContacts"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property tblContactsRowParentBytblContacts_tblContacts1() As tblContactsRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("tblContacts_tblContacts1")),tblContactsRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("tblContacts_tblContacts1"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Function IsfldContactTypeIDNull() As Boolean
            Return Me.IsNull(Me.tabletblContacts.fldContactTypeIDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Sub SetfldContactTypeIDNull()
            Me(Me.tabletblContacts.fldContactTypeIDColumn) = Global.System.Convert.DBNull
        End Sub
        
    End Class
    
End Class
