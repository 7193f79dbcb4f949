Option Strict Off
Option Explicit On

'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("rptFullContactData"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")>  _
Partial Public Class rptFullContactData
    Inherits Global.System.Data.DataSet
    
    Private tabletblContacts As tblContactsDataTable
    
    Private tabletblAltContacts As tblAltContactsDataTable
    
    Private tabletblFamilyInfo As tblFamilyInfoDataTable
    
    Private tabletblNotes As tblNotesDataTable
    
    Private tabletblMyCompanyInfo As tblMyCompanyInfoDataTable
    
    Private tabletblEmployees As tblEmployeesDataTable
    
    Private tablevalTblStates As valTblStatesDataTable
    
    Private relationtblContacts_tblAltContacts As Global.System.Data.DataRelation
    
    Private relationtblContacts_tblFamilyInfo As Global.System.Data.DataRelation
    
    Private relationtblMyCompanyInfo_tblContacts As Global.System.Data.DataRelation
    
    Private relationtblContacts_tblNotes As Global.System.Data.DataRelation
    
    Private relationtblContacts_tblContacts As Global.System.Data.DataRelation
    
    Private relationtblEmployees_tblContacts As Global.System.Data.DataRelation
    
    Private relationtblEmployees_tblContacts1 As Global.System.Data.DataRelation
    
    Private relationvalTblStates_tblContacts As Global.System.Data.DataRelation
    
    Private relationvalTblStates_tblAltContacts As Global.System.Data.DataRelation
    
    Private relationvalTblStates_tblFamilyInfo As Global.System.Data.DataRelation
    
    Private relationtblContacts_tblContacts1 As Global.System.Data.DataRelation
    
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, false)
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("tblContacts")) Is Nothing) Then
                MyBase.Tables.Add(New tblContactsDataTable(ds.Tables("tblContacts")))
            End If
            If (Not (ds.Tables("tblAltContacts")) Is Nothing) Then
                MyBase.Tables.Add(New tblAltContactsDataTable(ds.Tables("tblAltContacts")))
            End If
            If (Not (ds.Tables("tblFamilyInfo")) Is Nothing) Then
                MyBase.Tables.Add(New tblFamilyInfoDataTable(ds.Tables("tblFamilyInfo")))
            End If
            If (Not (ds.Tables("tblNotes")) Is Nothing) Then
                MyBase.Tables.Add(New tblNotesDataTable(ds.Tables("tblNotes")))
            End If
            If (Not (ds.Tables("tblMyCompanyInfo")) Is Nothing) Then
                MyBase.Tables.Add(New tblMyCompanyInfoDataTable(ds.Tables("tblMyCompanyInfo")))
            End If
            If (Not (ds.Tables("tblEmployees")) Is Nothing) Then
                MyBase.Tables.Add(New tblEmployeesDataTable(ds.Tables("tblEmployees")))
            End If
            If (Not (ds.Tables("valTblStates")) Is Nothing) Then
                MyBase.Tables.Add(New valTblStatesDataTable(ds.Tables("valTblStates")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tblContacts() As tblContactsDataTable
        Get
            Return Me.tabletblContacts
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tblAltContacts() As tblAltContactsDataTable
        Get
            Return Me.tabletblAltContacts
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tblFamilyInfo() As tblFamilyInfoDataTable
        Get
            Return Me.tabletblFamilyInfo
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tblNotes() As tblNotesDataTable
        Get
            Return Me.tabletblNotes
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tblMyCompanyInfo() As tblMyCompanyInfoDataTable
        Get
            Return Me.tabletblMyCompanyInfo
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tblEmployees() As tblEmployeesDataTable
        Get
            Return Me.tabletblEmployees
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property valTblStates() As valTblStatesDataTable
        Get
            Return Me.tablevalTblStates
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.BrowsableAttribute(true),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)>  _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = value
        End Set
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As rptFullContactData = CType(MyBase.Clone,rptFullContactData)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("tblContacts")) Is Nothing) Then
                MyBase.Tables.Add(New tblContactsDataTable(ds.Tables("tblContacts")))
            End If
            If (Not (ds.Tables("tblAltContacts")) Is Nothing) Then
                MyBase.Tables.Add(New tblAltContactsDataTable(ds.Tables("tblAltContacts")))
            End If
            If (Not (ds.Tables("tblFamilyInfo")) Is Nothing) Then
                MyBase.Tables.Add(New tblFamilyInfoDataTable(ds.Tables("tblFamilyInfo")))
            End If
            If (Not (ds.Tables("tblNotes")) Is Nothing) Then
                MyBase.Tables.Add(New tblNotesDataTable(ds.Tables("tblNotes")))
            End If
            If (Not (ds.Tables("tblMyCompanyInfo")) Is Nothing) Then
                MyBase.Tables.Add(New tblMyCompanyInfoDataTable(ds.Tables("tblMyCompanyInfo")))
            End If
            If (Not (ds.Tables("tblEmployees")) Is Nothing) Then
                MyBase.Tables.Add(New tblEmployeesDataTable(ds.Tables("tblEmployees")))
            End If
            If (Not (ds.Tables("valTblStates")) Is Nothing) Then
                MyBase.Tables.Add(New valTblStatesDataTable(ds.Tables("valTblStates")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tabletblContacts = CType(MyBase.Tables("tblContacts"),tblContactsDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletblContacts) Is Nothing) Then
                Me.tabletblContacts.InitVars
            End If
        End If
        Me.tabletblAltContacts = CType(MyBase.Tables("tblAltContacts"),tblAltContactsDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletblAltContacts) Is Nothing) Then
                Me.tabletblAltContacts.InitVars
            End If
        End If
        Me.tabletblFamilyInfo = CType(MyBase.Tables("tblFamilyInfo"),tblFamilyInfoDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletblFamilyInfo) Is Nothing) Then
                Me.tabletblFamilyInfo.InitVars
            End If
        End If
        Me.tabletblNotes = CType(MyBase.Tables("tblNotes"),tblNotesDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletblNotes) Is Nothing) Then
                Me.tabletblNotes.InitVars
            End If
        End If
        Me.tabletblMyCompanyInfo = CType(MyBase.Tables("tblMyCompanyInfo"),tblMyCompanyInfoDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletblMyCompanyInfo) Is Nothing) Then
                Me.tabletblMyCompanyInfo.InitVars
            End If
        End If
        Me.tabletblEmployees = CType(MyBase.Tables("tblEmployees"),tblEmployeesDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletblEmployees) Is Nothing) Then
                Me.tabletblEmployees.InitVars
            End If
        End If
        Me.tablevalTblStates = CType(MyBase.Tables("valTblStates"),valTblStatesDataTable)
        If (initTable = true) Then
            If (Not (Me.tablevalTblStates) Is Nothing) Then
                Me.tablevalTblStates.InitVars
            End If
        End If
        Me.relationtblContacts_tblAltContacts = Me.Relations("tblContacts_tblAltContacts")
        Me.relationtblContacts_tblFamilyInfo = Me.Relations("tblContacts_tblFamilyInfo")
        Me.relationtblMyCompanyInfo_tblContacts = Me.Relations("tblMyCompanyInfo_tblContacts")
        Me.relationtblContacts_tblNotes = Me.Relations("tblContacts_tblNotes")
        Me.relationtblContacts_tblContacts = Me.Relations("tblContacts_tblContacts")
        Me.relationtblEmployees_tblContacts = Me.Relations("tblEmployees_tblContacts")
        Me.relationtblEmployees_tblContacts1 = Me.Relations("tblEmployees_tblContacts1")
        Me.relationvalTblStates_tblContacts = Me.Relations("valTblStates_tblContacts")
        Me.relationvalTblStates_tblAltContacts = Me.Relations("valTblStates_tblAltContacts")
        Me.relationvalTblStates_tblFamilyInfo = Me.Relations("valTblStates_tblFamilyInfo")
        Me.relationtblContacts_tblContacts1 = Me.Relations("tblContacts_tblContacts1")
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Sub InitClass()
        Me.DataSetName = "rptFullContactData"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/rptFullContactData.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tabletblContacts = New tblContactsDataTable()
        MyBase.Tables.Add(Me.tabletblContacts)
        Me.tabletblAltContacts = New tblAltContactsDataTable()
        MyBase.Tables.Add(Me.tabletblAltContacts)
        Me.tabletblFamilyInfo = New tblFamilyInfoDataTable()
        MyBase.Tables.Add(Me.tabletblFamilyInfo)
        Me.tabletblNotes = New tblNotesDataTable()
        MyBase.Tables.Add(Me.tabletblNotes)
        Me.tabletblMyCompanyInfo = New tblMyCompanyInfoDataTable()
        MyBase.Tables.Add(Me.tabletblMyCompanyInfo)
        Me.tabletblEmployees = New tblEmployeesDataTable()
        MyBase.Tables.Add(Me.tabletblEmployees)
        Me.tablevalTblStates = New valTblStatesDataTable()
        MyBase.Tables.Add(Me.tablevalTblStates)
        Me.relationtblContacts_tblAltContacts = New Global.System.Data.DataRelation("tblContacts_tblAltContacts", New Global.System.Data.DataColumn() {Me.tabletblContacts.fldContactIDColumn}, New Global.System.Data.DataColumn() {Me.tabletblAltContacts.fldContactIDColumn}, false)
        Me.Relations.Add(Me.relationtblContacts_tblAltContacts)
        Me.relationtblContacts_tblFamilyInfo = New Global.System.Data.DataRelation("tblContacts_tblFamilyInfo", New Global.System.Data.DataColumn() {Me.tabletblContacts.fldContactIDColumn}, New Global.System.Data.DataColumn() {Me.tabletblFamilyInfo.fldContactIDColumn}, false)
        Me.Relations.Add(Me.relationtblContacts_tblFamilyInfo)
        Me.relationtblMyCompanyInfo_tblContacts = New Global.System.Data.DataRelation("tblMyCompanyInfo_tblContacts", New Global.System.Data.DataColumn() {Me.tabletblMyCompanyInfo.fldCompanyIDColumn}, New Global.System.Data.DataColumn() {Me.tabletblContacts.fldCompanyIDColumn}, false)
        Me.Relations.Add(Me.relationtblMyCompanyInfo_tblContacts)
        Me.relationtblContacts_tblNotes = New Global.System.Data.DataRelation("tblContacts_tblNotes", New Global.System.Data.DataColumn() {Me.tabletblContacts.fldContactIDColumn}, New Global.System.Data.DataColumn() {Me.tabletblNotes.fldContactIDColumn}, false)
        Me.Relations.Add(Me.relationtblContacts_tblNotes)
        Me.relationtblContacts_tblContacts = New Global.System.Data.DataRelation("tblContacts_tblContacts", New Global.System.Data.DataColumn() {Me.tabletblContacts.fldContactIDColumn}, New Global.System.Data.DataColumn() {Me.tabletblContacts.fldBillingContactIDColumn}, false)
        Me.Relations.Add(Me.relationtblContacts_tblContacts)
        Me.relationtblEmployees_tblContacts = New Global.System.Data.DataRelation("tblEmployees_tblContacts", New Global.System.Data.DataColumn() {Me.tabletblEmployees.fldEmployeeIDColumn}, New Global.System.Data.DataColumn() {Me.tabletblContacts.fldBillingManagerIDColumn}, false)
        Me.Relations.Add(Me.relationtblEmployees_tblContacts)
        Me.relationtblEmployees_tblContacts1 = New Global.System.Data.DataRelation("tblEmployees_tblContacts1", New Global.System.Data.DataColumn() {Me.tabletblEmployees.fldEmployeeIDColumn}, New Global.System.Data.DataColumn() {Me.tabletblContacts.fldAssignedEmpIDColumn}, false)
        Me.Relations.Add(Me.relationtblEmployees_tblContacts1)
        Me.relationvalTblStates_tblContacts = New Global.System.Data.DataRelation("valTblStates_tblContacts", New Global.System.Data.DataColumn() {Me.tablevalTblStates.StateIDColumn}, New Global.System.Data.DataColumn() {Me.tabletblContacts.fldStateColumn}, false)
        Me.Relations.Add(Me.relationvalTblStates_tblContacts)
        Me.relationvalTblStates_tblAltContacts = New Global.System.Data.DataRelation("valTblStates_tblAltContacts", New Global.System.Data.DataColumn() {Me.tablevalTblStates.StateIDColumn}, New Global.System.Data.DataColumn() {Me.tabletblAltContacts.fldStateIDColumn}, false)
        Me.Relations.Add(Me.relationvalTblStates_tblAltContacts)
        Me.relationvalTblStates_tblFamilyInfo = New Global.System.Data.DataRelation("valTblStates_tblFamilyInfo", New Global.System.Data.DataColumn() {Me.tablevalTblStates.StateIDColumn}, New Global.System.Data.DataColumn() {Me.tabletblFamilyInfo.fldFamilyStateColumn}, false)
        Me.Relations.Add(Me.relationvalTblStates_tblFamilyInfo)
        Me.relationtblContacts_tblContacts1 = New Global.System.Data.DataRelation("tblContacts_tblContacts1", New Global.System.Data.DataColumn() {Me.tabletblContacts.fldContactIDColumn}, New Global.System.Data.DataColumn() {Me.tabletblContacts.fldReferredByColumn}, false)
        Me.Relations.Add(Me.relationtblContacts_tblContacts1)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializetblContacts() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializetblAltContacts() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializetblFamilyInfo() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializetblNotes() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializetblMyCompanyInfo() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializetblEmployees() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Function ShouldSerializevalTblStates() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        Dim ds As rptFullContactData = New rptFullContactData()
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
        Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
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
