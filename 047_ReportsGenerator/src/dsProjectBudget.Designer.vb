Option Strict Off
Option Explicit On

Partial Public Class dsProjectBudget
    Inherits Global.System.Data.DataSet
    
    Partial Public Class partialDataTable
        Inherits Global.System.Data.TypedTableBase(Of partialRow)
        
        Private columnacct_mgr_id As Global.System.Data.DataColumn
        
        Private columnbill_mgr_id As Global.System.Data.DataColumn
        
        Private columnproject_mgr_id As Global.System.Data.DataColumn
        
        Private columnproject_lead_id As Global.System.Data.DataColumn
        
        Private columnacct_mgr As Global.System.Data.DataColumn
        
        Private columnbill_mgr As Global.System.Data.DataColumn
        
        Private columnproject_mgr As Global.System.Data.DataColumn
        
        Private columnproject_lead As Global.System.Data.DataColumn
        
        Private columngroup_id As Global.System.Data.DataColumn
        
        Private columngroup_label As Global.System.Data.DataColumn
        
        Private columnproject As Global.System.Data.DataColumn
        
        Private columnproject_id As Global.System.Data.DataColumn
        
        Private columnproject_budget_hours As Global.System.Data.DataColumn
        
        Private columnproject_budget_dollars As Global.System.Data.DataColumn
        
        Private columnproject_actual_hours As Global.System.Data.DataColumn
        
        Private columnproject_actual_dollars As Global.System.Data.DataColumn
        
        Private columnproject_cost As Global.System.Data.DataColumn
        
        Private columnproject_billings As Global.System.Data.DataColumn
        
        Private columnsub_group_budget_hours As Global.System.Data.DataColumn
        
        Private columnsub_group_budget_dollars As Global.System.Data.DataColumn
        
        Private columnsub_group_actual_hours As Global.System.Data.DataColumn
        
        Private columnsub_group_actual_dollars As Global.System.Data.DataColumn
        
        Private columnsub_group_cost As Global.System.Data.DataColumn
        
        Private columnsub_group_billings As Global.System.Data.DataColumn
        
        Private columnsub_group_id As Global.System.Data.DataColumn
        
        Private columnsub_group_label As Global.System.Data.DataColumn
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event partialRowChanged As partialRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event partialRowDeleting As partialRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event partialRowDeleted As partialRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overloads Sub AddpartialRow(ByVal row As partialRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overloads Function AddpartialRow( _
                    ByVal acct_mgr_id As Integer,  _
                    ByVal bill_mgr_id As Integer,  _
                    ByVal project_mgr_id As Integer,  _
                    ByVal project_lead_id As Integer,  _
                    ByVal acct_mgr As String,  _
                    ByVal bill_mgr As String,  _
                    ByVal project_mgr As String,  _
                    ByVal project_lead As String,  _
                    ByVal group_id As Integer,  _
                    ByVal group_label As String,  _
                    ByVal project As String,  _
                    ByVal project_id As Integer,  _
                    ByVal project_budget_hours As Double,  _
                    ByVal project_budget_dollars As Double,  _
                    ByVal project_actual_hours As Double,  _
                    ByVal project_actual_dollars As Double,  _
                    ByVal project_cost As Double,  _
                    ByVal project_billings As Double,  _
                    ByVal sub_group_budget_hours As Double,  _
                    ByVal sub_group_budget_dollars As Double,  _
                    ByVal sub_group_actual_hours As Double,  _
                    ByVal sub_group_actual_dollars As Double,  _
                    ByVal sub_group_cost As Double,  _
                    ByVal sub_group_billings As Double,  _
                    ByVal sub_group_id As Integer,  _
                    ByVal sub_group_label As String) As partialRow
            Dim rowpartialRow As partialRow = CType(Me.NewRow,partialRow)
            Dim columnValuesArray() As Object = New Object() {acct_mgr_id, bill_mgr_id, project_mgr_id, project_lead_id, acct_mgr, bill_mgr, project_mgr, project_lead, group_id, group_label, project, project_id, project_budget_hours, project_budget_dollars, project_actual_hours, project_actual_dollars, project_cost, project_billings, sub_group_budget_hours, sub_group_budget_dollars, sub_group_actual_hours, sub_group_actual_dollars, sub_group_cost, sub_group_billings, sub_group_id, sub_group_label}
            rowpartialRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowpartialRow)
            Return rowpartialRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As partialDataTable = CType(MyBase.Clone,partialDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New partialDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnacct_mgr_id = MyBase.Columns("acct_mgr_id")
            Me.columnbill_mgr_id = MyBase.Columns("bill_mgr_id")
            Me.columnproject_mgr_id = MyBase.Columns("project_mgr_id")
            Me.columnproject_lead_id = MyBase.Columns("project_lead_id")
            Me.columnacct_mgr = MyBase.Columns("acct_mgr")
            Me.columnbill_mgr = MyBase.Columns("bill_mgr")
            Me.columnproject_mgr = MyBase.Columns("project_mgr")
            Me.columnproject_lead = MyBase.Columns("project_lead")
            Me.columngroup_id = MyBase.Columns("group_id")
            Me.columngroup_label = MyBase.Columns("group_label")
            Me.columnproject = MyBase.Columns("project")
            Me.columnproject_id = MyBase.Columns("project_id")
            Me.columnproject_budget_hours = MyBase.Columns("project_budget_hours")
            Me.columnproject_budget_dollars = MyBase.Columns("project_budget_dollars")
            Me.columnproject_actual_hours = MyBase.Columns("project_actual_hours")
            Me.columnproject_actual_dollars = MyBase.Columns("project_actual_dollars")
            Me.columnproject_cost = MyBase.Columns("project_cost")
            Me.columnproject_billings = MyBase.Columns("project_billings")
            Me.columnsub_group_budget_hours = MyBase.Columns("sub_group_budget_hours")
            Me.columnsub_group_budget_dollars = MyBase.Columns("sub_group_budget_dollars")
            Me.columnsub_group_actual_hours = MyBase.Columns("sub_group_actual_hours")
            Me.columnsub_group_actual_dollars = MyBase.Columns("sub_group_actual_dollars")
            Me.columnsub_group_cost = MyBase.Columns("sub_group_cost")
            Me.columnsub_group_billings = MyBase.Columns("sub_group_billings")
            Me.columnsub_group_id = MyBase.Columns("sub_group_id")
            Me.columnsub_group_label = MyBase.Columns("sub_group_label")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Private Sub InitClass()
            Me.columnacct_mgr_id = New Global.System.Data.DataColumn("acct_mgr_id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnacct_mgr_id)
            Me.columnbill_mgr_id = New Global.System.Data.DataColumn("bill_mgr_id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnbill_mgr_id)
            Me.columnproject_mgr_id = New Global.System.Data.DataColumn("project_mgr_id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnproject_mgr_id)
            Me.columnproject_lead_id = New Global.System.Data.DataColumn("project_lead_id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnproject_lead_id)
            Me.columnacct_mgr = New Global.System.Data.DataColumn("acct_mgr", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnacct_mgr)
            Me.columnbill_mgr = New Global.System.Data.DataColumn("bill_mgr", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnbill_mgr)
            Me.columnproject_mgr = New Global.System.Data.DataColumn("project_mgr", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnproject_mgr)
            Me.columnproject_lead = New Global.System.Data.DataColumn("project_lead", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnproject_lead)
            Me.columngroup_id = New Global.System.Data.DataColumn("group_id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columngroup_id)
            Me.columngroup_label = New Global.System.Data.DataColumn("group_label", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columngroup_label)
            Me.columnproject = New Global.System.Data.DataColumn("project", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnproject)
            Me.columnproject_id = New Global.System.Data.DataColumn("project_id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnproject_id)
            Me.columnproject_budget_hours = New Global.System.Data.DataColumn("project_budget_hours", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnproject_budget_hours)
            Me.columnproject_budget_dollars = New Global.System.Data.DataColumn("project_budget_dollars", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnproject_budget_dollars)
            Me.columnproject_actual_hours = New Global.System.Data.DataColumn("project_actual_hours", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnproject_actual_hours)
            Me.columnproject_actual_dollars = New Global.System.Data.DataColumn("project_actual_dollars", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnproject_actual_dollars)
            Me.columnproject_cost = New Global.System.Data.DataColumn("project_cost", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnproject_cost)
            Me.columnproject_billings = New Global.System.Data.DataColumn("project_billings", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnproject_billings)
            Me.columnsub_group_budget_hours = New Global.System.Data.DataColumn("sub_group_budget_hours", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsub_group_budget_hours)
            Me.columnsub_group_budget_dollars = New Global.System.Data.DataColumn("sub_group_budget_dollars", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsub_group_budget_dollars)
            Me.columnsub_group_actual_hours = New Global.System.Data.DataColumn("sub_group_actual_hours", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsub_group_actual_hours)
            Me.columnsub_group_actual_dollars = New Global.System.Data.DataColumn("sub_group_actual_dollars", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsub_group_actual_dollars)
            Me.columnsub_group_cost = New Global.System.Data.DataColumn("sub_group_cost", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsub_group_cost)
            Me.columnsub_group_billings = New Global.System.Data.DataColumn("sub_group_billings", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsub_group_billings)
            Me.columnsub_group_id = New Global.System.Data.DataColumn("sub_group_id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsub_group_id)
            Me.columnsub_group_label = New Global.System.Data.DataColumn("sub_group_label", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsub_group_label)
            Me.ExtendedProperties.Add("Generator_RowClassName", "partialRow")
            Me.ExtendedProperties.Add("Generator_RowEvArgName", "partialRowChangeEvent")
            Me.ExtendedProperties.Add("Generator_RowEvHandlerName", "partialRowChangeEventHandler")
            Me.ExtendedProperties.Add("Generator_TableClassName", "partialDataTable")
            Me.ExtendedProperties.Add("Generator_TableVarName", "tablepartial")
            Me.ExtendedProperties.Add("Generator_UserTableName", "partial")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Function NewpartialRow() As partialRow
            Return CType(Me.NewRow,partialRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New partialRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(partialRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.partialRowChangedEvent) Is Nothing) Then
                RaiseEvent partialRowChanged(Me, New partialRowChangeEvent(CType(e.Row,partialRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.partialRowChangingEvent) Is Nothing) Then
                RaiseEvent partialRowChanging(Me, New partialRowChangeEvent(CType(e.Row,partialRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.partialRowDeletedEvent) Is Nothing) Then
                RaiseEvent partialRowDeleted(Me, New partialRowChangeEvent(CType(e.Row,partialRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.partialRowDeletingEvent) Is Nothing) Then
                RaiseEvent partialRowDeleting(Me, New partialRowChangeEvent(CType(e.Row,partialRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Sub RemovepartialRow(ByVal row As partialRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As dsProjectBudget = New dsProjectBudget()
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "partialDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
            If xs.Contains(dsSchema.TargetNamespace) Then
                Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Try 
                    Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                    dsSchema.Write(s1)
                    Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                    Do While schemas.MoveNext
                        schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                        s2.SetLength(0)
                        schema.Write(s2)
                        If (s1.Length = s2.Length) Then
                            s1.Position = 0
                            s2.Position = 0
                            
                            Do While ((s1.Position <> s1.Length)  _
                                        AndAlso (s1.ReadByte = s2.ReadByte))
                                
                                
                            Loop
                            If (s1.Position = s1.Length) Then
                                Return type
                            End If
                        End If
                        
                    Loop
                Finally
                    If (Not (s1) Is Nothing) Then
                        s1.Close
                    End If
                    If (Not (s2) Is Nothing) Then
                        s2.Close
                    End If
                End Try
            End If
            xs.Add(dsSchema)
            Return type
        End Function
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Partial Public Class summaryDataTable
        Inherits Global.System.Data.TypedTableBase(Of summaryRow)
        
        Private columnacct_mgr_id As Global.System.Data.DataColumn
        
        Private columnbill_mgr_id As Global.System.Data.DataColumn
        
        Private columnproject_mgr_id As Global.System.Data.DataColumn
        
        Private columnproject_lead_id As Global.System.Data.DataColumn
        
        Private columnacct_mgr As Global.System.Data.DataColumn
        
        Private columnbill_mgr As Global.System.Data.DataColumn
        
        Private columnproject_mgr As Global.System.Data.DataColumn
        
        Private columnproject_lead As Global.System.Data.DataColumn
        
        Private columngroup_id As Global.System.Data.DataColumn
        
        Private columngroup_label As Global.System.Data.DataColumn
        
        Private columnbudget_hours As Global.System.Data.DataColumn
        
        Private columnbudget_dollars As Global.System.Data.DataColumn
        
        Private columnactual_hours As Global.System.Data.DataColumn
        
        Private columnactual_dollars As Global.System.Data.DataColumn
        
        Private columncost As Global.System.Data.DataColumn
        
        Private columnbillings As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "summary"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property acct_mgr_idColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnacct_mgr_id
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property bill_mgr_idColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnbill_mgr_id
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property project_mgr_idColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnproject_mgr_id
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property project_lead_idColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnproject_lead_id
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property acct_mgrColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnacct_mgr
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property bill_mgrColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnbill_mgr
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property project_mgrColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnproject_mgr
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property project_leadColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnproject_lead
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property group_idColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columngroup_id
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property group_labelColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columngroup_label
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property budget_hoursColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnbudget_hours
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property budget_dollarsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnbudget_dollars
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property actual_hoursColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnactual_hours
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property actual_dollarsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnactual_dollars
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property costColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columncost
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property billingsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnbillings
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As summaryRow
            Get
                Return CType(Me.Rows(index),summaryRow)
            End Get
        End Property
        
    End Class
    
End Class
