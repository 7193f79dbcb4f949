Option Strict Off
Option Explicit On

Partial Public Class dsFullContactReport
    Inherits Global.System.Data.DataSet
    
    Partial Public Class altcontactsDataTable
        Inherits Global.System.Data.TypedTableBase(Of altcontactsRow)
        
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
        Default Public ReadOnly Property Item(ByVal index As Integer) As altcontactsRow
            Get
                Return CType(Me.Rows(index),altcontactsRow)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overloads Sub AddaltcontactsRow(ByVal row As altcontactsRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overloads Function AddaltcontactsRow( _
                    ByVal fldContactID As Integer,  _
                    ByVal Name As String,  _
                    ByVal fldTitle As String,  _
                    ByVal fldAltSalutation As String,  _
                    ByVal fldLocation As String,  _
                    ByVal fldAddressLine1 As String,  _
                    ByVal fldAddressLine3 As String,  _
                    ByVal fldAddressLine2 As String,  _
                    ByVal fldCity As String,  _
                    ByVal State As String,  _
                    ByVal fldZip As String,  _
                    ByVal fldCountry As String,  _
                    ByVal fldNotes As String,  _
                    ByVal fldWorkPhone As String,  _
                    ByVal fldWorkExt As String,  _
                    ByVal fldHomePhone As String,  _
                    ByVal fldFax As String,  _
                    ByVal fldPager As String,  _
                    ByVal fldMobile As String,  _
                    ByVal fldEmailAddress As String,  _
                    ByVal fldAltContactDOB As Date,  _
                    ByVal fldCustom1 As String,  _
                    ByVal fldCustom2 As String,  _
                    ByVal fldCustom3 As String,  _
                    ByVal fldCustom4 As String,  _
                    ByVal fldCustom5 As String,  _
                    ByVal fldAltContactID As Integer) As altcontactsRow
            Dim rowaltcontactsRow As altcontactsRow = CType(Me.NewRow,altcontactsRow)
            Dim columnValuesArray() As Object = New Object() {fldContactID, Name, fldTitle, fldAltSalutation, fldLocation, fldAddressLine1, fldAddressLine3, fldAddressLine2, fldCity, State, fldZip, fldCountry, fldNotes, fldWorkPhone, fldWorkExt, fldHomePhone, fldFax, fldPager, fldMobile, fldEmailAddress, fldAltContactDOB, fldCustom1, fldCustom2, fldCustom3, fldCustom4, fldCustom5, fldAltContactID}
            rowaltcontactsRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowaltcontactsRow)
            Return rowaltcontactsRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As altcontactsDataTable = CType(MyBase.Clone,altcontactsDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New altcontactsDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnfldContactID = MyBase.Columns("fldContactID")
            Me.columnName = MyBase.Columns("Name")
            Me.columnfldTitle = MyBase.Columns("fldTitle")
            Me.columnfldAltSalutation = MyBase.Columns("fldAltSalutation")
            Me.columnfldLocation = MyBase.Columns("fldLocation")
            Me.columnfldAddressLine1 = MyBase.Columns("fldAddressLine1")
            Me.columnfldAddressLine3 = MyBase.Columns("fldAddressLine3")
            Me.columnfldAddressLine2 = MyBase.Columns("fldAddressLine2")
            Me.columnfldCity = MyBase.Columns("fldCity")
            Me.columnState = MyBase.Columns("State")
            Me.columnfldZip = MyBase.Columns("fldZip")
            Me.columnfldCountry = MyBase.Columns("fldCountry")
            Me.columnfldNotes = MyBase.Columns("fldNotes")
            Me.columnfldWorkPhone = MyBase.Columns("fldWorkPhone")
            Me.columnfldWorkExt = MyBase.Columns("fldWorkExt")
            Me.columnfldHomePhone = MyBase.Columns("fldHomePhone")
            Me.columnfldFax = MyBase.Columns("fldFax")
            Me.columnfldPager = MyBase.Columns("fldPager")
            Me.columnfldMobile = MyBase.Columns("fldMobile")
            Me.columnfldEmailAddress = MyBase.Columns("fldEmailAddress")
            Me.columnfldAltContactDOB = MyBase.Columns("fldAltContactDOB")
            Me.columnfldCustom1 = MyBase.Columns("fldCustom1")
            Me.columnfldCustom2 = MyBase.Columns("fldCustom2")
            Me.columnfldCustom3 = MyBase.Columns("fldCustom3")
            Me.columnfldCustom4 = MyBase.Columns("fldCustom4")
            Me.columnfldCustom5 = MyBase.Columns("fldCustom5")
            Me.columnfldAltContactID = MyBase.Columns("fldAltContactID")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Private Sub InitClass()
            Me.columnfldContactID = New Global.System.Data.DataColumn("fldContactID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldContactID)
            Me.columnName = New Global.System.Data.DataColumn("Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnName)
            Me.columnfldTitle = New Global.System.Data.DataColumn("fldTitle", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTitle)
            Me.columnfldAltSalutation = New Global.System.Data.DataColumn("fldAltSalutation", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldAltSalutation)
            Me.columnfldLocation = New Global.System.Data.DataColumn("fldLocation", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldLocation)
            Me.columnfldAddressLine1 = New Global.System.Data.DataColumn("fldAddressLine1", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldAddressLine1)
            Me.columnfldAddressLine3 = New Global.System.Data.DataColumn("fldAddressLine3", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldAddressLine3)
            Me.columnfldAddressLine2 = New Global.System.Data.DataColumn("fldAddressLine2", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldAddressLine2)
            Me.columnfldCity = New Global.System.Data.DataColumn("fldCity", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldCity)
            Me.columnState = New Global.System.Data.DataColumn("State", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnState)
            Me.columnfldZip = New Global.System.Data.DataColumn("fldZip", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldZip)
            Me.columnfldCountry = New Global.System.Data.DataColumn("fldCountry", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldCountry)
            Me.columnfldNotes = New Global.System.Data.DataColumn("fldNotes", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldNotes)
            Me.columnfldWorkPhone = New Global.System.Data.DataColumn("fldWorkPhone", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldWorkPhone)
            Me.columnfldWorkExt = New Global.System.Data.DataColumn("fldWorkExt", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldWorkExt)
            Me.columnfldHomePhone = New Global.System.Data.DataColumn("fldHomePhone", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldHomePhone)
            Me.columnfldFax = New Global.System.Data.DataColumn("fldFax", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldFax)
            Me.columnfldPager = New Global.System.Data.DataColumn("fldPager", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldPager)
            Me.columnfldMobile = New Global.System.Data.DataColumn("fldMobile", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldMobile)
            Me.columnfldEmailAddress = New Global.System.Data.DataColumn("fldEmailAddress", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldEmailAddress)
            Me.columnfldAltContactDOB = New Global.System.Data.DataColumn("fldAltContactDOB", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldAltContactDOB)
            Me.columnfldCustom1 = New Global.System.Data.DataColumn("fldCustom1", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldCustom1)
            Me.columnfldCustom2 = New Global.System.Data.DataColumn("fldCustom2", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldCustom2)
            Me.columnfldCustom3 = New Global.System.Data.DataColumn("fldCustom3", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldCustom3)
            Me.columnfldCustom4 = New Global.System.Data.DataColumn("fldCustom4", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldCustom4)
            Me.columnfldCustom5 = New Global.System.Data.DataColumn("fldCustom5", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldCustom5)
            Me.columnfldAltContactID = New Global.System.Data.DataColumn("fldAltContactID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldAltContactID)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Function NewaltcontactsRow() As altcontactsRow
            Return CType(Me.NewRow,altcontactsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New altcontactsRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(altcontactsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.altcontactsRowChangedEvent) Is Nothing) Then
                RaiseEvent altcontactsRowChanged(Me, New altcontactsRowChangeEvent(CType(e.Row,altcontactsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.altcontactsRowChangingEvent) Is Nothing) Then
                RaiseEvent altcontactsRowChanging(Me, New altcontactsRowChangeEvent(CType(e.Row,altcontactsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.altcontactsRowDeletedEvent) Is Nothing) Then
                RaiseEvent altcontactsRowDeleted(Me, New altcontactsRowChangeEvent(CType(e.Row,altcontactsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.altcontactsRowDeletingEvent) Is Nothing) Then
                RaiseEvent altcontactsRowDeleting(Me, New altcontactsRowChangeEvent(CType(e.Row,altcontactsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Sub RemovealtcontactsRow(ByVal row As altcontactsRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As dsFullContactReport = New dsFullContactReport()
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
            attribute2.FixedValue = "altcontactsDataTable"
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
    Partial Public Class dependentsDataTable
        Inherits Global.System.Data.TypedTableBase(Of dependentsRow)
        
        Private columnfldContactID As Global.System.Data.DataColumn
        
        Private columnName As Global.System.Data.DataColumn
        
        Private columnfldFamilySalutation As Global.System.Data.DataColumn
        
        Private columnfldFamilyAddressLine1 As Global.System.Data.DataColumn
        
        Private columnfldFamilyAddressLine2 As Global.System.Data.DataColumn
        
        Private columnfldFamilyCity As Global.System.Data.DataColumn
        
        Private columnState As Global.System.Data.DataColumn
        
        Private columnfldFamilyZipCode As Global.System.Data.DataColumn
        
        Private columnfldCountry As Global.System.Data.DataColumn
        
        Private columnfldNotes As Global.System.Data.DataColumn
        
        Private columnfldWorkPhone As Global.System.Data.DataColumn
        
        Private columnfldWorkPhoneExt As Global.System.Data.DataColumn
        
        Private columnfldHomePhone As Global.System.Data.DataColumn
        
        Private columnfldFaxNumber As Global.System.Data.DataColumn
        
        Private columnfldPagerNumber As Global.System.Data.DataColumn
        
        Private columnfldMobileNumber As Global.System.Data.DataColumn
        
        Private columnfldEmail As Global.System.Data.DataColumn
        
        Private columnfldFamilyRelationDesc As Global.System.Data.DataColumn
        
        Private columnfldSocialSecurityNum As Global.System.Data.DataColumn
        
        Private columnfldBirthDate As Global.System.Data.DataColumn
        
        Private columnfldProfession As Global.System.Data.DataColumn
        
        Private columnfldCustom1 As Global.System.Data.DataColumn
        
        Private columnfldCustom2 As Global.System.Data.DataColumn
        
        Private columnfldCustom3 As Global.System.Data.DataColumn
        
        Private columnfldCustom4 As Global.System.Data.DataColumn
        
        Private columnfldCustom5 As Global.System.Data.DataColumn
        
        Private columnfldFamilyInfoID As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "dependents"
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
        Public ReadOnly Property fldContactIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldContactID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property NameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldFamilySalutationColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldFamilySalutation
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldFamilyAddressLine1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldFamilyAddressLine1
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldFamilyAddressLine2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldFamilyAddressLine2
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldFamilyCityColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldFamilyCity
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property StateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnState
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldFamilyZipCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldFamilyZipCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldCountryColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldCountry
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldNotesColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldNotes
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldWorkPhoneColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldWorkPhone
            End Get
        End Property
        
    End Class
    
End Class
