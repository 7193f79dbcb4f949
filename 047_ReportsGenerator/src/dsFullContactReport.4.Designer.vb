Option Strict Off
Option Explicit On

Partial Public Class dsFullContactReport
    Inherits Global.System.Data.DataSet
    
    Partial Public Class contactsRow
        Inherits Global.System.Data.DataRow
        
        Private tablecontacts As contactsDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldWorkPhone() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.fldWorkPhoneColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldWorkPhone' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.fldWorkPhoneColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldWorkExtension() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.fldWorkExtensionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldWorkExtension' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.fldWorkExtensionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldHomePhone() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.fldHomePhoneColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldHomePhone' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.fldHomePhoneColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldFaxPhone() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.fldFaxPhoneColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldFaxPhone' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.fldFaxPhoneColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldMobilePhone() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.fldMobilePhoneColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldMobilePhone' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.fldMobilePhoneColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldExtraPhone1() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.fldExtraPhone1Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldExtraPhone1' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.fldExtraPhone1Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldIntPhone() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.fldIntPhoneColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldIntPhone' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.fldIntPhoneColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldCustom1() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.fldCustom1Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldCustom1' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.fldCustom1Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldCustom2() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.fldCustom2Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldCustom2' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.fldCustom2Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldCustom3() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.fldCustom3Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldCustom3' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.fldCustom3Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldCustom4() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.fldCustom4Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldCustom4' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.fldCustom4Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldCustom5() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.fldCustom5Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldCustom5' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.fldCustom5Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldAccountNumber() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.fldAccountNumberColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldAccountNumber' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.fldAccountNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldContactType() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.fldContactTypeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldContactType' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.fldContactTypeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldEntityTypeDesc() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.fldEntityTypeDescColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldEntityTypeDesc' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.fldEntityTypeDescColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldProfession() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.fldProfessionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldProfession' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.fldProfessionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldDOI() As Date
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.fldDOIColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldDOI' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.fldDOIColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldFYEnding() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.fldFYEndingColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldFYEnding' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.fldFYEndingColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldFEIN() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.fldFEINColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldFEIN' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.fldFEINColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldStateID() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.fldStateIDColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldStateID' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.fldStateIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldEDDNumber() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.fldEDDNumberColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldEDDNumber' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.fldEDDNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldStateBoardNumber() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.fldStateBoardNumberColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldStateBoardNumber' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.fldStateBoardNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property LastInvoice() As Double
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.LastInvoiceColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'LastInvoice' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.LastInvoiceColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property TaxRegion() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.TaxRegionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'TaxRegion' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.TaxRegionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldModifiedDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.fldModifiedDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldModifiedDate' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.fldModifiedDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property ModifiedBy() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.ModifiedByColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ModifiedBy' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.ModifiedByColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldCreatedDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.fldCreatedDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldCreatedDate' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.fldCreatedDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property CreatedBy() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.CreatedByColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CreatedBy' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.CreatedByColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldDOB() As Date
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.fldDOBColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldDOB' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.fldDOBColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldCustomNumber() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.fldCustomNumberColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldCustomNumber' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.fldCustomNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldIndustry() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.fldIndustryColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldIndustry' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.fldIndustryColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property ProductLine1() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.ProductLine1Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ProductLine1' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.ProductLine1Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property ProductLine2() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.ProductLine2Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ProductLine2' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.ProductLine2Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property ProductLine3() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.ProductLine3Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ProductLine3' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.ProductLine3Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldCustServPhone() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.fldCustServPhoneColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldCustServPhone' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.fldCustServPhoneColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldTechSupportPhone() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.fldTechSupportPhoneColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldTechSupportPhone' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.fldTechSupportPhoneColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldExtraPhone2Desc() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.fldExtraPhone2DescColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldExtraPhone2Desc' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.fldExtraPhone2DescColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property fldExtraPhone2() As String
            Get
                Try 
                    Return CType(Me(Me.tablecontacts.fldExtraPhone2Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fldExtraPhone2' in table 'contacts' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablecontacts.fldExtraPhone2Column) = value
            End Set
        End Property
        
    End Class
    
End Class
