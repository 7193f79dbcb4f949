Option Strict Off
Option Explicit On

Partial Public Class rptFullContactData
    Inherits Global.System.Data.DataSet
    
    Partial Public Class tblFamilyInfoDataTable
        Inherits Global.System.Data.TypedTableBase(Of tblFamilyInfoRow)
        
        Private columnfldFamilyInfoID As Global.System.Data.DataColumn
        
        Private columnfldContactID As Global.System.Data.DataColumn
        
        Private columnfldRelationshipTypeID As Global.System.Data.DataColumn
        
        Private columnfldFirstName As Global.System.Data.DataColumn
        
        Private columnfldLastName As Global.System.Data.DataColumn
        
        Private columnfldSocialSecurityNum As Global.System.Data.DataColumn
        
        Private columnfldWorkPhone As Global.System.Data.DataColumn
        
        Private columnfldWorkPhoneExt As Global.System.Data.DataColumn
        
        Private columnfldBirthDate As Global.System.Data.DataColumn
        
        Private columnfldFaxNumber As Global.System.Data.DataColumn
        
        Private columnfldPagerNumber As Global.System.Data.DataColumn
        
        Private columnfldMobileNumber As Global.System.Data.DataColumn
        
        Private columnfldEmail As Global.System.Data.DataColumn
        
        Private columnfldNotes As Global.System.Data.DataColumn
        
        Private columnfldProfessionID As Global.System.Data.DataColumn
        
        Private columnfldFamilyAddressLine1 As Global.System.Data.DataColumn
        
        Private columnfldFamilyAddressLine2 As Global.System.Data.DataColumn
        
        Private columnfldFamilyCity As Global.System.Data.DataColumn
        
        Private columnfldFamilyState As Global.System.Data.DataColumn
        
        Private columnfldFamilyZipCode As Global.System.Data.DataColumn
        
        Private columnfldFamilySalutation As Global.System.Data.DataColumn
        
        Private columnfldCustom1 As Global.System.Data.DataColumn
        
        Private columnfldCustom2 As Global.System.Data.DataColumn
        
        Private columnfldCustom3 As Global.System.Data.DataColumn
        
        Private columnfldCustom4 As Global.System.Data.DataColumn
        
        Private columnfldHomePhone As Global.System.Data.DataColumn
        
        Private columnfldAddressLine3 As Global.System.Data.DataColumn
        
        Private columnfldRelationshipID As Global.System.Data.DataColumn
        
        Private columnfldCountry As Global.System.Data.DataColumn
        
        Private columnfldMiddleInitial As Global.System.Data.DataColumn
        
        Private columnfldSalutation As Global.System.Data.DataColumn
        
        Private columnfldOccupation As Global.System.Data.DataColumn
        
        Private columnfldModifiedDate As Global.System.Data.DataColumn
        
        Private columnfldModifiedBy As Global.System.Data.DataColumn
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event tblFamilyInfoRowChanging As tblFamilyInfoRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event tblFamilyInfoRowChanged As tblFamilyInfoRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event tblFamilyInfoRowDeleting As tblFamilyInfoRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event tblFamilyInfoRowDeleted As tblFamilyInfoRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overloads Sub AddtblFamilyInfoRow(ByVal row As tblFamilyInfoRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overloads Function AddtblFamilyInfoRow( _
                    ByVal parenttblContactsRowBytblContacts_tblFamilyInfo As tblContactsRow,  _
                    ByVal fldRelationshipTypeID As Integer,  _
                    ByVal fldFirstName As String,  _
                    ByVal fldLastName As String,  _
                    ByVal fldSocialSecurityNum As String,  _
                    ByVal fldWorkPhone As String,  _
                    ByVal fldWorkPhoneExt As String,  _
                    ByVal fldBirthDate As Date,  _
                    ByVal fldFaxNumber As String,  _
                    ByVal fldPagerNumber As String,  _
                    ByVal fldMobileNumber As String,  _
                    ByVal fldEmail As String,  _
                    ByVal fldNotes As String,  _
                    ByVal fldProfessionID As Integer,  _
                    ByVal fldFamilyAddressLine1 As String,  _
                    ByVal fldFamilyAddressLine2 As String,  _
                    ByVal fldFamilyCity As String,  _
                    ByVal parentvalTblStatesRowByvalTblStates_tblFamilyInfo As valTblStatesRow,  _
                    ByVal fldFamilyZipCode As String,  _
                    ByVal fldFamilySalutation As String,  _
                    ByVal fldCustom1 As String,  _
                    ByVal fldCustom2 As String,  _
                    ByVal fldCustom3 As String,  _
                    ByVal fldCustom4 As String,  _
                    ByVal fldHomePhone As String,  _
                    ByVal fldAddressLine3 As String,  _
                    ByVal fldRelationshipID As Integer,  _
                    ByVal fldCountry As String,  _
                    ByVal fldMiddleInitial As String,  _
                    ByVal fldSalutation As String,  _
                    ByVal fldOccupation As String,  _
                    ByVal fldModifiedDate As Date,  _
                    ByVal fldModifiedBy As Integer) As tblFamilyInfoRow
            Dim rowtblFamilyInfoRow As tblFamilyInfoRow = CType(Me.NewRow,tblFamilyInfoRow)
            Dim columnValuesArray() As Object = New Object() {Nothing, Nothing,  _
                    fldRelationshipTypeID, fldFirstName, fldLastName, fldSocialSecurityNum, fldWorkPhone, fldWorkPhoneExt,  _
                    fldBirthDate, fldFaxNumber, fldPagerNumber, fldMobileNumber, fldEmail, fldNotes, fldProfessionID,  _
                    fldFamilyAddressLine1, fldFamilyAddressLine2, fldFamilyCity, Nothing, fldFamilyZipCode, fldFamilySalutation,  _
                    fldCustom1, fldCustom2, fldCustom3, fldCustom4, fldHomePhone, fldAddressLine3, fldRelationshipID, fldCountry,  _
                    fldMiddleInitial, fldSalutation, fldOccupation, fldModifiedDate, fldModifiedBy}
            If (Not (parenttblContactsRowBytblContacts_tblFamilyInfo) Is Nothing) Then
                columnValuesArray(1) = parenttblContactsRowBytblContacts_tblFamilyInfo(0)
            End If
            If (Not (parentvalTblStatesRowByvalTblStates_tblFamilyInfo) Is Nothing) Then
                columnValuesArray(18) = parentvalTblStatesRowByvalTblStates_tblFamilyInfo(0)
            End If
            rowtblFamilyInfoRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowtblFamilyInfoRow)
            Return rowtblFamilyInfoRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Function FindByfldFamilyInfoID(ByVal fldFamilyInfoID As Integer) As tblFamilyInfoRow
            Return CType(Me.Rows.Find(New Object() {fldFamilyInfoID}),tblFamilyInfoRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As tblFamilyInfoDataTable = CType(MyBase.Clone,tblFamilyInfoDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New tblFamilyInfoDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnfldFamilyInfoID = MyBase.Columns("fldFamilyInfoID")
            Me.columnfldContactID = MyBase.Columns("fldContactID")
            Me.columnfldRelationshipTypeID = MyBase.Columns("fldRelationshipTypeID")
            Me.columnfldFirstName = MyBase.Columns("fldFirstName")
            Me.columnfldLastName = MyBase.Columns("fldLastName")
            Me.columnfldSocialSecurityNum = MyBase.Columns("fldSocialSecurityNum")
            Me.columnfldWorkPhone = MyBase.Columns("fldWorkPhone")
            Me.columnfldWorkPhoneExt = MyBase.Columns("fldWorkPhoneExt")
            Me.columnfldBirthDate = MyBase.Columns("fldBirthDate")
            Me.columnfldFaxNumber = MyBase.Columns("fldFaxNumber")
            Me.columnfldPagerNumber = MyBase.Columns("fldPagerNumber")
            Me.columnfldMobileNumber = MyBase.Columns("fldMobileNumber")
            Me.columnfldEmail = MyBase.Columns("fldEmail")
            Me.columnfldNotes = MyBase.Columns("fldNotes")
            Me.columnfldProfessionID = MyBase.Columns("fldProfessionID")
            Me.columnfldFamilyAddressLine1 = MyBase.Columns("fldFamilyAddressLine1")
            Me.columnfldFamilyAddressLine2 = MyBase.Columns("fldFamilyAddressLine2")
            Me.columnfldFamilyCity = MyBase.Columns("fldFamilyCity")
            Me.columnfldFamilyState = MyBase.Columns("fldFamilyState")
            Me.columnfldFamilyZipCode = MyBase.Columns("fldFamilyZipCode")
            Me.columnfldFamilySalutation = MyBase.Columns("fldFamilySalutation")
            Me.columnfldCustom1 = MyBase.Columns("fldCustom1")
            Me.columnfldCustom2 = MyBase.Columns("fldCustom2")
            Me.columnfldCustom3 = MyBase.Columns("fldCustom3")
            Me.columnfldCustom4 = MyBase.Columns("fldCustom4")
            Me.columnfldHomePhone = MyBase.Columns("fldHomePhone")
            Me.columnfldAddressLine3 = MyBase.Columns("fldAddressLine3")
            Me.columnfldRelationshipID = MyBase.Columns("fldRelationshipID")
            Me.columnfldCountry = MyBase.Columns("fldCountry")
            Me.columnfldMiddleInitial = MyBase.Columns("fldMiddleInitial")
            Me.columnfldSalutation = MyBase.Columns("fldSalutation")
            Me.columnfldOccupation = MyBase.Columns("fldOccupation")
            Me.columnfldModifiedDate = MyBase.Columns("fldModifiedDate")
            Me.columnfldModifiedBy = MyBase.Columns("fldModifiedBy")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Private Sub InitClass()
            Me.columnfldFamilyInfoID = New Global.System.Data.DataColumn("fldFamilyInfoID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldFamilyInfoID)
            Me.columnfldContactID = New Global.System.Data.DataColumn("fldContactID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldContactID)
            Me.columnfldRelationshipTypeID = New Global.System.Data.DataColumn("fldRelationshipTypeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldRelationshipTypeID)
            Me.columnfldFirstName = New Global.System.Data.DataColumn("fldFirstName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldFirstName)
            Me.columnfldLastName = New Global.System.Data.DataColumn("fldLastName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldLastName)
            Me.columnfldSocialSecurityNum = New Global.System.Data.DataColumn("fldSocialSecurityNum", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldSocialSecurityNum)
            Me.columnfldWorkPhone = New Global.System.Data.DataColumn("fldWorkPhone", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldWorkPhone)
            Me.columnfldWorkPhoneExt = New Global.System.Data.DataColumn("fldWorkPhoneExt", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldWorkPhoneExt)
            Me.columnfldBirthDate = New Global.System.Data.DataColumn("fldBirthDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldBirthDate)
            Me.columnfldFaxNumber = New Global.System.Data.DataColumn("fldFaxNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldFaxNumber)
            Me.columnfldPagerNumber = New Global.System.Data.DataColumn("fldPagerNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldPagerNumber)
            Me.columnfldMobileNumber = New Global.System.Data.DataColumn("fldMobileNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldMobileNumber)
            Me.columnfldEmail = New Global.System.Data.DataColumn("fldEmail", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldEmail)
            Me.columnfldNotes = New Global.System.Data.DataColumn("fldNotes", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldNotes)
            Me.columnfldProfessionID = New Global.System.Data.DataColumn("fldProfessionID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldProfessionID)
            Me.columnfldFamilyAddressLine1 = New Global.System.Data.DataColumn("fldFamilyAddressLine1", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldFamilyAddressLine1)
            Me.columnfldFamilyAddressLine2 = New Global.System.Data.DataColumn("fldFamilyAddressLine2", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldFamilyAddressLine2)
            Me.columnfldFamilyCity = New Global.System.Data.DataColumn("fldFamilyCity", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldFamilyCity)
            Me.columnfldFamilyState = New Global.System.Data.DataColumn("fldFamilyState", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldFamilyState)
            Me.columnfldFamilyZipCode = New Global.System.Data.DataColumn("fldFamilyZipCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldFamilyZipCode)
            Me.columnfldFamilySalutation = New Global.System.Data.DataColumn("fldFamilySalutation", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldFamilySalutation)
            Me.columnfldCustom1 = New Global.System.Data.DataColumn("fldCustom1", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldCustom1)
            Me.columnfldCustom2 = New Global.System.Data.DataColumn("fldCustom2", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldCustom2)
            Me.columnfldCustom3 = New Global.System.Data.DataColumn("fldCustom3", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldCustom3)
            Me.columnfldCustom4 = New Global.System.Data.DataColumn("fldCustom4", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldCustom4)
            Me.columnfldHomePhone = New Global.System.Data.DataColumn("fldHomePhone", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldHomePhone)
            Me.columnfldAddressLine3 = New Global.System.Data.DataColumn("fldAddressLine3", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldAddressLine3)
            Me.columnfldRelationshipID = New Global.System.Data.DataColumn("fldRelationshipID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldRelationshipID)
            Me.columnfldCountry = New Global.System.Data.DataColumn("fldCountry", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldCountry)
            Me.columnfldMiddleInitial = New Global.System.Data.DataColumn("fldMiddleInitial", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldMiddleInitial)
            Me.columnfldSalutation = New Global.System.Data.DataColumn("fldSalutation", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldSalutation)
            Me.columnfldOccupation = New Global.System.Data.DataColumn("fldOccupation", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldOccupation)
            Me.columnfldModifiedDate = New Global.System.Data.DataColumn("fldModifiedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldModifiedDate)
            Me.columnfldModifiedBy = New Global.System.Data.DataColumn("fldModifiedBy", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldModifiedBy)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnfldFamilyInfoID}, true))
            Me.columnfldFamilyInfoID.AutoIncrement = true
            Me.columnfldFamilyInfoID.AutoIncrementSeed = -1
            Me.columnfldFamilyInfoID.AutoIncrementStep = -1
            Me.columnfldFamilyInfoID.AllowDBNull = false
            Me.columnfldFamilyInfoID.ReadOnly = true
            Me.columnfldFamilyInfoID.Unique = true
            Me.columnfldFirstName.MaxLength = 100
            Me.columnfldLastName.MaxLength = 100
            Me.columnfldSocialSecurityNum.MaxLength = 9
            Me.columnfldWorkPhone.MaxLength = 30
            Me.columnfldWorkPhoneExt.MaxLength = 5
            Me.columnfldFaxNumber.MaxLength = 30
            Me.columnfldPagerNumber.MaxLength = 30
            Me.columnfldMobileNumber.MaxLength = 30
            Me.columnfldEmail.MaxLength = 255
            Me.columnfldNotes.MaxLength = 2147483647
            Me.columnfldFamilyAddressLine1.MaxLength = 45
            Me.columnfldFamilyAddressLine2.MaxLength = 45
            Me.columnfldFamilyCity.MaxLength = 20
            Me.columnfldFamilyZipCode.MaxLength = 30
            Me.columnfldFamilySalutation.MaxLength = 50
            Me.columnfldCustom1.MaxLength = 50
            Me.columnfldCustom2.MaxLength = 50
            Me.columnfldCustom3.MaxLength = 50
            Me.columnfldCustom4.MaxLength = 50
            Me.columnfldHomePhone.MaxLength = 30
            Me.columnfldAddressLine3.MaxLength = 50
            Me.columnfldCountry.MaxLength = 50
            Me.columnfldMiddleInitial.MaxLength = 50
            Me.columnfldSalutation.MaxLength = 50
            Me.columnfldOccupation.MaxLength = 50
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Function NewtblFamilyInfoRow() As tblFamilyInfoRow
            Return CType(Me.NewRow,tblFamilyInfoRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New tblFamilyInfoRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(tblFamilyInfoRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.tblFamilyInfoRowChangedEvent) Is Nothing) Then
                RaiseEvent tblFamilyInfoRowChanged(Me, New tblFamilyInfoRowChangeEvent(CType(e.Row,tblFamilyInfoRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.tblFamilyInfoRowChangingEvent) Is Nothing) Then
                RaiseEvent tblFamilyInfoRowChanging(Me, New tblFamilyInfoRowChangeEvent(CType(e.Row,tblFamilyInfoRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.tblFamilyInfoRowDeletedEvent) Is Nothing) Then
                RaiseEvent tblFamilyInfoRowDeleted(Me, New tblFamilyInfoRowChangeEvent(CType(e.Row,tblFamilyInfoRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.tblFamilyInfoRowDeletingEvent) Is Nothing) Then
                RaiseEvent tblFamilyInfoRowDeleting(Me, New tblFamilyInfoRowChangeEvent(CType(e.Row,tblFamilyInfoRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Sub RemovetblFamilyInfoRow(ByVal row As tblFamilyInfoRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As rptFullContactData = New rptFullContactData()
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
            attribute2.FixedValue = "tblFamilyInfoDataTable"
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
    
End Class
