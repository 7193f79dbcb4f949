Option Strict Off
Option Explicit On

Partial Public Class dsFullContactReport
    Inherits Global.System.Data.DataSet
    
    Partial Public Class dependentsDataTable
        Inherits Global.System.Data.TypedTableBase(Of dependentsRow)
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldWorkPhoneExtColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldWorkPhoneExt
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldHomePhoneColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldHomePhone
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldFaxNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldFaxNumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldPagerNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldPagerNumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldMobileNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldMobileNumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldEmailColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldEmail
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldFamilyRelationDescColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldFamilyRelationDesc
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldSocialSecurityNumColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldSocialSecurityNum
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldBirthDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldBirthDate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldProfessionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldProfession
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldCustom1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldCustom1
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldCustom2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldCustom2
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldCustom3Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldCustom3
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldCustom4Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldCustom4
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldCustom5Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldCustom5
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldFamilyInfoIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldFamilyInfoID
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As dependentsRow
            Get
                Return CType(Me.Rows(index),dependentsRow)
            End Get
        End Property
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event dependentsRowChanging As dependentsRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event dependentsRowChanged As dependentsRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event dependentsRowDeleting As dependentsRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event dependentsRowDeleted As dependentsRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overloads Sub AdddependentsRow(ByVal row As dependentsRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overloads Function AdddependentsRow( _
                    ByVal fldContactID As Integer,  _
                    ByVal Name As String,  _
                    ByVal fldFamilySalutation As String,  _
                    ByVal fldFamilyAddressLine1 As String,  _
                    ByVal fldFamilyAddressLine2 As String,  _
                    ByVal fldFamilyCity As String,  _
                    ByVal State As String,  _
                    ByVal fldFamilyZipCode As String,  _
                    ByVal fldCountry As String,  _
                    ByVal fldNotes As String,  _
                    ByVal fldWorkPhone As String,  _
                    ByVal fldWorkPhoneExt As String,  _
                    ByVal fldHomePhone As String,  _
                    ByVal fldFaxNumber As String,  _
                    ByVal fldPagerNumber As String,  _
                    ByVal fldMobileNumber As String,  _
                    ByVal fldEmail As String,  _
                    ByVal fldFamilyRelationDesc As String,  _
                    ByVal fldSocialSecurityNum As String,  _
                    ByVal fldBirthDate As Date,  _
                    ByVal fldProfession As String,  _
                    ByVal fldCustom1 As String,  _
                    ByVal fldCustom2 As String,  _
                    ByVal fldCustom3 As String,  _
                    ByVal fldCustom4 As String,  _
                    ByVal fldCustom5 As String,  _
                    ByVal fldFamilyInfoID As Integer) As dependentsRow
            Dim rowdependentsRow As dependentsRow = CType(Me.NewRow,dependentsRow)
            Dim columnValuesArray() As Object = New Object() {fldContactID, Name, fldFamilySalutation, fldFamilyAddressLine1, fldFamilyAddressLine2, fldFamilyCity, State, fldFamilyZipCode, fldCountry, fldNotes, fldWorkPhone, fldWorkPhoneExt, fldHomePhone, fldFaxNumber, fldPagerNumber, fldMobileNumber, fldEmail, fldFamilyRelationDesc, fldSocialSecurityNum, fldBirthDate, fldProfession, fldCustom1, fldCustom2, fldCustom3, fldCustom4, fldCustom5, fldFamilyInfoID}
            rowdependentsRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowdependentsRow)
            Return rowdependentsRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As dependentsDataTable = CType(MyBase.Clone,dependentsDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New dependentsDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnfldContactID = MyBase.Columns("fldContactID")
            Me.columnName = MyBase.Columns("Name")
            Me.columnfldFamilySalutation = MyBase.Columns("fldFamilySalutation")
            Me.columnfldFamilyAddressLine1 = MyBase.Columns("fldFamilyAddressLine1")
            Me.columnfldFamilyAddressLine2 = MyBase.Columns("fldFamilyAddressLine2")
            Me.columnfldFamilyCity = MyBase.Columns("fldFamilyCity")
            Me.columnState = MyBase.Columns("State")
            Me.columnfldFamilyZipCode = MyBase.Columns("fldFamilyZipCode")
            Me.columnfldCountry = MyBase.Columns("fldCountry")
            Me.columnfldNotes = MyBase.Columns("fldNotes")
            Me.columnfldWorkPhone = MyBase.Columns("fldWorkPhone")
            Me.columnfldWorkPhoneExt = MyBase.Columns("fldWorkPhoneExt")
            Me.columnfldHomePhone = MyBase.Columns("fldHomePhone")
            Me.columnfldFaxNumber = MyBase.Columns("fldFaxNumber")
            Me.columnfldPagerNumber = MyBase.Columns("fldPagerNumber")
            Me.columnfldMobileNumber = MyBase.Columns("fldMobileNumber")
            Me.columnfldEmail = MyBase.Columns("fldEmail")
            Me.columnfldFamilyRelationDesc = MyBase.Columns("fldFamilyRelationDesc")
            Me.columnfldSocialSecurityNum = MyBase.Columns("fldSocialSecurityNum")
            Me.columnfldBirthDate = MyBase.Columns("fldBirthDate")
            Me.columnfldProfession = MyBase.Columns("fldProfession")
            Me.columnfldCustom1 = MyBase.Columns("fldCustom1")
            Me.columnfldCustom2 = MyBase.Columns("fldCustom2")
            Me.columnfldCustom3 = MyBase.Columns("fldCustom3")
            Me.columnfldCustom4 = MyBase.Columns("fldCustom4")
            Me.columnfldCustom5 = MyBase.Columns("fldCustom5")
            Me.columnfldFamilyInfoID = MyBase.Columns("fldFamilyInfoID")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Private Sub InitClass()
            Me.columnfldContactID = New Global.System.Data.DataColumn("fldContactID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldContactID)
            Me.columnName = New Global.System.Data.DataColumn("Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnName)
            Me.columnfldFamilySalutation = New Global.System.Data.DataColumn("fldFamilySalutation", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldFamilySalutation)
            Me.columnfldFamilyAddressLine1 = New Global.System.Data.DataColumn("fldFamilyAddressLine1", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldFamilyAddressLine1)
            Me.columnfldFamilyAddressLine2 = New Global.System.Data.DataColumn("fldFamilyAddressLine2", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldFamilyAddressLine2)
            Me.columnfldFamilyCity = New Global.System.Data.DataColumn("fldFamilyCity", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldFamilyCity)
            Me.columnState = New Global.System.Data.DataColumn("State", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnState)
            Me.columnfldFamilyZipCode = New Global.System.Data.DataColumn("fldFamilyZipCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldFamilyZipCode)
            Me.columnfldCountry = New Global.System.Data.DataColumn("fldCountry", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldCountry)
            Me.columnfldNotes = New Global.System.Data.DataColumn("fldNotes", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldNotes)
            Me.columnfldWorkPhone = New Global.System.Data.DataColumn("fldWorkPhone", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldWorkPhone)
            Me.columnfldWorkPhoneExt = New Global.System.Data.DataColumn("fldWorkPhoneExt", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldWorkPhoneExt)
            Me.columnfldHomePhone = New Global.System.Data.DataColumn("fldHomePhone", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldHomePhone)
            Me.columnfldFaxNumber = New Global.System.Data.DataColumn("fldFaxNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldFaxNumber)
            Me.columnfldPagerNumber = New Global.System.Data.DataColumn("fldPagerNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldPagerNumber)
            Me.columnfldMobileNumber = New Global.System.Data.DataColumn("fldMobileNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldMobileNumber)
            Me.columnfldEmail = New Global.System.Data.DataColumn("fldEmail", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldEmail)
            Me.columnfldFamilyRelationDesc = New Global.System.Data.DataColumn("fldFamilyRelationDesc", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldFamilyRelationDesc)
            Me.columnfldSocialSecurityNum = New Global.System.Data.DataColumn("fldSocialSecurityNum", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldSocialSecurityNum)
            Me.columnfldBirthDate = New Global.System.Data.DataColumn("fldBirthDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldBirthDate)
            Me.columnfldProfession = New Global.System.Data.DataColumn("fldProfession", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldProfession)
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
            Me.columnfldFamilyInfoID = New Global.System.Data.DataColumn("fldFamilyInfoID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldFamilyInfoID)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Function NewdependentsRow() As dependentsRow
            Return CType(Me.NewRow,dependentsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New dependentsRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(dependentsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.dependentsRowChangedEvent) Is Nothing) Then
                RaiseEvent dependentsRowChanged(Me, New dependentsRowChangeEvent(CType(e.Row,dependentsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.dependentsRowChangingEvent) Is Nothing) Then
                RaiseEvent dependentsRowChanging(Me, New dependentsRowChangeEvent(CType(e.Row,dependentsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.dependentsRowDeletedEvent) Is Nothing) Then
                RaiseEvent dependentsRowDeleted(Me, New dependentsRowChangeEvent(CType(e.Row,dependentsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.dependentsRowDeletingEvent) Is Nothing) Then
                RaiseEvent dependentsRowDeleting(Me, New dependentsRowChangeEvent(CType(e.Row,dependentsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Sub RemovedependentsRow(ByVal row As dependentsRow)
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
            attribute2.FixedValue = "dependentsDataTable"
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
    Partial Public Class notesDataTable
        Inherits Global.System.Data.TypedTableBase(Of notesRow)
        
        Private columnfldContactID As Global.System.Data.DataColumn
        
        Private columnfldNoteDate As Global.System.Data.DataColumn
        
        Private columnfldNoteTime As Global.System.Data.DataColumn
        
        Private columnfldNoteSubject As Global.System.Data.DataColumn
        
        Private columnfldNoteMemo As Global.System.Data.DataColumn
        
        Private columnfldNoteID As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "notes"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
    End Class
    
End Class
