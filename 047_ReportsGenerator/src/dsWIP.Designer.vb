Option Strict Off
Option Explicit On

Partial Public Class dsWIP
    Inherits Global.System.Data.DataSet
    
    Partial Public Class WIPDataTable
        Inherits Global.System.Data.TypedTableBase(Of WIPRow)
        
        Private columnBillToContactID As Global.System.Data.DataColumn
        
        Private columnProjectID As Global.System.Data.DataColumn
        
        Private columnAcctMgrID As Global.System.Data.DataColumn
        
        Private columnWorkCodeGroupID As Global.System.Data.DataColumn
        
        Private columnAcctMgr As Global.System.Data.DataColumn
        
        Private columnContact As Global.System.Data.DataColumn
        
        Private columnLastInvoice As Global.System.Data.DataColumn
        
        Private columnProject As Global.System.Data.DataColumn
        
        Private columnWorkCodeGroup As Global.System.Data.DataColumn
        
        Private columnStaff As Global.System.Data.DataColumn
        
        Private columnWorkCode As Global.System.Data.DataColumn
        
        Private columnProjectBudget As Global.System.Data.DataColumn
        
        Private columnfldTimeCardDate As Global.System.Data.DataColumn
        
        Private columnTotalHrs As Global.System.Data.DataColumn
        
        Private columnBillableHrs As Global.System.Data.DataColumn
        
        Private columnRate As Global.System.Data.DataColumn
        
        Private columnMarkupUSD As Global.System.Data.DataColumn
        
        Private columnMarkupHrs As Global.System.Data.DataColumn
        
        Private columnNote As Global.System.Data.DataColumn
        
        Private columnBillingCode As Global.System.Data.DataColumn
        
        Private columnfldTimeCardID As Global.System.Data.DataColumn
        
        Private columnHasExpenses As Global.System.Data.DataColumn
        
        Private columnHasMileage As Global.System.Data.DataColumn
        
        Private columnExpenseMileageAmount As Global.System.Data.DataColumn
        
        Private columnProjectCurrentStatus As Global.System.Data.DataColumn
        
        Private columnStaffRate As Global.System.Data.DataColumn
        
        Private columnContactID As Global.System.Data.DataColumn
        
        Private columnBillToContact As Global.System.Data.DataColumn
        
        Private columnNeedsContactSubGroup As Global.System.Data.DataColumn
        
        Private columnEntityTypeID As Global.System.Data.DataColumn
        
        Private columnEntityTypeDesc As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property ExpenseMileageAmountColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnExpenseMileageAmount
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property ProjectCurrentStatusColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProjectCurrentStatus
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property StaffRateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnStaffRate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property ContactIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnContactID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property BillToContactColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnBillToContact
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property NeedsContactSubGroupColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNeedsContactSubGroup
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property EntityTypeIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEntityTypeID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property EntityTypeDescColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnEntityTypeDesc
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As WIPRow
            Get
                Return CType(Me.Rows(index),WIPRow)
            End Get
        End Property
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event WIPRowChanging As WIPRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event WIPRowChanged As WIPRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event WIPRowDeleting As WIPRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event WIPRowDeleted As WIPRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overloads Sub AddWIPRow(ByVal row As WIPRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overloads Function AddWIPRow( _
                    ByVal BillToContactID As Integer,  _
                    ByVal ProjectID As Integer,  _
                    ByVal AcctMgrID As Integer,  _
                    ByVal WorkCodeGroupID As Integer,  _
                    ByVal AcctMgr As String,  _
                    ByVal Contact As String,  _
                    ByVal LastInvoice As Double,  _
                    ByVal Project As String,  _
                    ByVal WorkCodeGroup As String,  _
                    ByVal Staff As String,  _
                    ByVal WorkCode As String,  _
                    ByVal ProjectBudget As Double,  _
                    ByVal fldTimeCardDate As Date,  _
                    ByVal TotalHrs As Double,  _
                    ByVal BillableHrs As Double,  _
                    ByVal Rate As Double,  _
                    ByVal MarkupUSD As Double,  _
                    ByVal MarkupHrs As Double,  _
                    ByVal Note As String,  _
                    ByVal BillingCode As String,  _
                    ByVal fldTimeCardID As Integer,  _
                    ByVal HasExpenses As Boolean,  _
                    ByVal HasMileage As Boolean,  _
                    ByVal ExpenseMileageAmount As Double,  _
                    ByVal ProjectCurrentStatus As String,  _
                    ByVal StaffRate As Double,  _
                    ByVal ContactID As Integer,  _
                    ByVal BillToContact As String,  _
                    ByVal NeedsContactSubGroup As Boolean,  _
                    ByVal EntityTypeID As Integer,  _
                    ByVal EntityTypeDesc As String) As WIPRow
            Dim rowWIPRow As WIPRow = CType(Me.NewRow,WIPRow)
            Dim columnValuesArray() As Object = New Object() {BillToContactID, ProjectID, AcctMgrID, WorkCodeGroupID, AcctMgr, Contact, LastInvoice, Project, WorkCodeGroup, Staff, WorkCode, ProjectBudget, fldTimeCardDate, TotalHrs, BillableHrs, Rate, MarkupUSD, MarkupHrs, Note, BillingCode, fldTimeCardID, HasExpenses, HasMileage, ExpenseMileageAmount, ProjectCurrentStatus, StaffRate, ContactID, BillToContact, NeedsContactSubGroup, EntityTypeID, EntityTypeDesc}
            rowWIPRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowWIPRow)
            Return rowWIPRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As WIPDataTable = CType(MyBase.Clone,WIPDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New WIPDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnBillToContactID = MyBase.Columns("BillToContactID")
            Me.columnProjectID = MyBase.Columns("ProjectID")
            Me.columnAcctMgrID = MyBase.Columns("AcctMgrID")
            Me.columnWorkCodeGroupID = MyBase.Columns("WorkCodeGroupID")
            Me.columnAcctMgr = MyBase.Columns("AcctMgr")
            Me.columnContact = MyBase.Columns("Contact")
            Me.columnLastInvoice = MyBase.Columns("LastInvoice")
            Me.columnProject = MyBase.Columns("Project")
            Me.columnWorkCodeGroup = MyBase.Columns("WorkCodeGroup")
            Me.columnStaff = MyBase.Columns("Staff")
            Me.columnWorkCode = MyBase.Columns("WorkCode")
            Me.columnProjectBudget = MyBase.Columns("ProjectBudget")
            Me.columnfldTimeCardDate = MyBase.Columns("fldTimeCardDate")
            Me.columnTotalHrs = MyBase.Columns("TotalHrs")
            Me.columnBillableHrs = MyBase.Columns("BillableHrs")
            Me.columnRate = MyBase.Columns("Rate")
            Me.columnMarkupUSD = MyBase.Columns("MarkupUSD")
            Me.columnMarkupHrs = MyBase.Columns("MarkupHrs")
            Me.columnNote = MyBase.Columns("Note")
            Me.columnBillingCode = MyBase.Columns("BillingCode")
            Me.columnfldTimeCardID = MyBase.Columns("fldTimeCardID")
            Me.columnHasExpenses = MyBase.Columns("HasExpenses")
            Me.columnHasMileage = MyBase.Columns("HasMileage")
            Me.columnExpenseMileageAmount = MyBase.Columns("ExpenseMileageAmount")
            Me.columnProjectCurrentStatus = MyBase.Columns("ProjectCurrentStatus")
            Me.columnStaffRate = MyBase.Columns("StaffRate")
            Me.columnContactID = MyBase.Columns("ContactID")
            Me.columnBillToContact = MyBase.Columns("BillToContact")
            Me.columnNeedsContactSubGroup = MyBase.Columns("NeedsContactSubGroup")
            Me.columnEntityTypeID = MyBase.Columns("EntityTypeID")
            Me.columnEntityTypeDesc = MyBase.Columns("EntityTypeDesc")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Private Sub InitClass()
            Me.columnBillToContactID = New Global.System.Data.DataColumn("BillToContactID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBillToContactID)
            Me.columnProjectID = New Global.System.Data.DataColumn("ProjectID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProjectID)
            Me.columnAcctMgrID = New Global.System.Data.DataColumn("AcctMgrID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAcctMgrID)
            Me.columnWorkCodeGroupID = New Global.System.Data.DataColumn("WorkCodeGroupID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWorkCodeGroupID)
            Me.columnAcctMgr = New Global.System.Data.DataColumn("AcctMgr", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAcctMgr)
            Me.columnContact = New Global.System.Data.DataColumn("Contact", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnContact)
            Me.columnLastInvoice = New Global.System.Data.DataColumn("LastInvoice", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLastInvoice)
            Me.columnProject = New Global.System.Data.DataColumn("Project", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProject)
            Me.columnWorkCodeGroup = New Global.System.Data.DataColumn("WorkCodeGroup", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWorkCodeGroup)
            Me.columnStaff = New Global.System.Data.DataColumn("Staff", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnStaff)
            Me.columnWorkCode = New Global.System.Data.DataColumn("WorkCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWorkCode)
            Me.columnProjectBudget = New Global.System.Data.DataColumn("ProjectBudget", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProjectBudget)
            Me.columnfldTimeCardDate = New Global.System.Data.DataColumn("fldTimeCardDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTimeCardDate)
            Me.columnTotalHrs = New Global.System.Data.DataColumn("TotalHrs", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTotalHrs)
            Me.columnBillableHrs = New Global.System.Data.DataColumn("BillableHrs", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBillableHrs)
            Me.columnRate = New Global.System.Data.DataColumn("Rate", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRate)
            Me.columnMarkupUSD = New Global.System.Data.DataColumn("MarkupUSD", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMarkupUSD)
            Me.columnMarkupHrs = New Global.System.Data.DataColumn("MarkupHrs", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMarkupHrs)
            Me.columnNote = New Global.System.Data.DataColumn("Note", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNote)
            Me.columnBillingCode = New Global.System.Data.DataColumn("BillingCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBillingCode)
            Me.columnfldTimeCardID = New Global.System.Data.DataColumn("fldTimeCardID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTimeCardID)
            Me.columnHasExpenses = New Global.System.Data.DataColumn("HasExpenses", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHasExpenses)
            Me.columnHasMileage = New Global.System.Data.DataColumn("HasMileage", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHasMileage)
            Me.columnExpenseMileageAmount = New Global.System.Data.DataColumn("ExpenseMileageAmount", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnExpenseMileageAmount)
            Me.columnProjectCurrentStatus = New Global.System.Data.DataColumn("ProjectCurrentStatus", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProjectCurrentStatus)
            Me.columnStaffRate = New Global.System.Data.DataColumn("StaffRate", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnStaffRate)
            Me.columnContactID = New Global.System.Data.DataColumn("ContactID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnContactID)
            Me.columnBillToContact = New Global.System.Data.DataColumn("BillToContact", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBillToContact)
            Me.columnNeedsContactSubGroup = New Global.System.Data.DataColumn("NeedsContactSubGroup", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNeedsContactSubGroup)
            Me.columnEntityTypeID = New Global.System.Data.DataColumn("EntityTypeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEntityTypeID)
            Me.columnEntityTypeDesc = New Global.System.Data.DataColumn("EntityTypeDesc", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEntityTypeDesc)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Function NewWIPRow() As WIPRow
            Return CType(Me.NewRow,WIPRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New WIPRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(WIPRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.WIPRowChangedEvent) Is Nothing) Then
                RaiseEvent WIPRowChanged(Me, New WIPRowChangeEvent(CType(e.Row,WIPRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.WIPRowChangingEvent) Is Nothing) Then
                RaiseEvent WIPRowChanging(Me, New WIPRowChangeEvent(CType(e.Row,WIPRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.WIPRowDeletedEvent) Is Nothing) Then
                RaiseEvent WIPRowDeleted(Me, New WIPRowChangeEvent(CType(e.Row,WIPRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.WIPRowDeletingEvent) Is Nothing) Then
                RaiseEvent WIPRowDeleting(Me, New WIPRowChangeEvent(CType(e.Row,WIPRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Sub RemoveWIPRow(ByVal row As WIPRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As dsWIP = New dsWIP()
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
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
            attribute2.FixedValue = "WIPDataTable"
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
                                return type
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
            return type
        End Function
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Partial Public Class MileageDataTable
        Inherits Global.System.Data.TypedTableBase(Of MileageRow)
        
        Private columnfldTCMileageID As Global.System.Data.DataColumn
        
        Private columnfldTCMileageTimeCardID As Global.System.Data.DataColumn
        
        Private columnfldTCMileageStart As Global.System.Data.DataColumn
        
        Private columnfldTCMileageStop As Global.System.Data.DataColumn
        
        Private columnfldTCMileageTotal As Global.System.Data.DataColumn
        
        Private columnfldTCMileageCostPerMile As Global.System.Data.DataColumn
        
        Private columnfldTCMileageFlatRate As Global.System.Data.DataColumn
        
        Private columnAmount As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "Mileage"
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
        Public ReadOnly Property fldTCMileageIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldTCMileageID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldTCMileageTimeCardIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldTCMileageTimeCardID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldTCMileageStartColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldTCMileageStart
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldTCMileageStopColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldTCMileageStop
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldTCMileageTotalColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldTCMileageTotal
            End Get
        End Property
        
    End Class
    
End Class
