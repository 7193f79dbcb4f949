Partial Public Class rptProjectDelivery
    Inherits Global.System.Data.DataSet
    
    Partial Public Class tblProjectDataTable
        Inherits Global.System.Data.TypedTableBase(Of tblProjectRow)
        
        Private columnfldProjectID As Global.System.Data.DataColumn
        
        Private columnfldProjectContactID As Global.System.Data.DataColumn
        
        Private columnfldProjectDescriptionID As Global.System.Data.DataColumn
        
        Private columnfldProjectDueDate As Global.System.Data.DataColumn
        
        Private columnfldProjectEmployeeID As Global.System.Data.DataColumn
        
        Private columnfldProjectCompleted As Global.System.Data.DataColumn
        
        Private columnfldProjectGovtShippingID As Global.System.Data.DataColumn
        
        Private columnfldProjectCustShippingID As Global.System.Data.DataColumn
        
        Private columnfldProjectGovtDate As Global.System.Data.DataColumn
        
        Private columnfldProjectCustDate As Global.System.Data.DataColumn
        
        Private columnfldProjectNote As Global.System.Data.DataColumn
        
        Private columnfldProjectCompleteDate As Global.System.Data.DataColumn
        
        Private columnfldProjectYear As Global.System.Data.DataColumn
        
        Private columnfldStaff1st As Global.System.Data.DataColumn
        
        Private columnfldStaff2nd As Global.System.Data.DataColumn
        
        Private columnfldStaff3rd As Global.System.Data.DataColumn
        
        Private columnfldProjectDeliveryNote As Global.System.Data.DataColumn
        
        Private columnfldProjectReceivedDate As Global.System.Data.DataColumn
        
        Private columnfldProjectOpenedBy As Global.System.Data.DataColumn
        
        Private columnfldProjectCreatedByID As Global.System.Data.DataColumn
        
        Private columnfldCreatedDate As Global.System.Data.DataColumn
        
        Private columnfldContact As Global.System.Data.DataColumn
        
        Private columnfldProjectCompleteRepID As Global.System.Data.DataColumn
        
        Private columnfldProject1stExtention As Global.System.Data.DataColumn
        
        Private columnfldProject2ndCustShippingID As Global.System.Data.DataColumn
        
        Private columnfldProject1stExtentionGovtDate As Global.System.Data.DataColumn
        
        Private columnfldProject1stGovtShippingID As Global.System.Data.DataColumn
        
        Private columnfldProject1stExtentionCustDate As Global.System.Data.DataColumn
        
        Private columnfldProject1stCustShippingID As Global.System.Data.DataColumn
        
        Private columnfldProject2ndExtention As Global.System.Data.DataColumn
        
        Private columnfldProject2ndExtentionGovtDate As Global.System.Data.DataColumn
        
        Private columnfldProject2ndGovtShippingID As Global.System.Data.DataColumn
        
        Private columnfldProject2ndExtentionCustDate As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldProjectDeliveryNoteColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldProjectDeliveryNote
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldProjectReceivedDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldProjectReceivedDate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldProjectOpenedByColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldProjectOpenedBy
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldProjectCreatedByIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldProjectCreatedByID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldCreatedDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldCreatedDate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldContactColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldContact
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldProjectCompleteRepIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldProjectCompleteRepID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldProject1stExtentionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldProject1stExtention
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldProject2ndCustShippingIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldProject2ndCustShippingID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldProject1stExtentionGovtDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldProject1stExtentionGovtDate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldProject1stGovtShippingIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldProject1stGovtShippingID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldProject1stExtentionCustDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldProject1stExtentionCustDate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldProject1stCustShippingIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldProject1stCustShippingID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldProject2ndExtentionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldProject2ndExtention
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldProject2ndExtentionGovtDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldProject2ndExtentionGovtDate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldProject2ndGovtShippingIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldProject2ndGovtShippingID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property fldProject2ndExtentionCustDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfldProject2ndExtentionCustDate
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As tblProjectRow
            Get
                Return CType(Me.Rows(index),tblProjectRow)
            End Get
        End Property
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event tblProjectRowChanging As tblProjectRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event tblProjectRowChanged As tblProjectRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event tblProjectRowDeleting As tblProjectRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event tblProjectRowDeleted As tblProjectRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overloads Sub AddtblProjectRow(ByVal row As tblProjectRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overloads Function AddtblProjectRow(ByVal parenttblContactsRowBytblProject_tblContacts As tblContactsRow, ByVal fldProjectDescriptionID As Integer, ByVal fldProjectDueDate As Date, ByVal parenttblEmployeesRowBytblEmployees_tblProject As tblEmployeesRow, ByVal fldProjectCompleted As Boolean, ByVal parentvalTblShippingMethodsRowByvalTblShippingMethods_tblProject As valTblShippingMethodsRow, ByVal parentvalTblShippingMethodsRowByvalTblShippingMethods_tblProject1 As valTblShippingMethodsRow, ByVal fldProjectGovtDate As Date, ByVal fldProjectCustDate As Date, ByVal fldProjectNote As String, ByVal fldProjectCompleteDate As Date, ByVal fldProjectYear As Integer, ByVal fldStaff1st As Integer, ByVal fldStaff2nd As Integer, ByVal fldStaff3rd As Integer, ByVal fldProjectDeliveryNote As String, ByVal fldProjectReceivedDate As Date, ByVal fldProjectOpenedBy As Integer, ByVal fldProjectCreatedByID As Integer, ByVal fldCreatedDate As Date, ByVal fldContact As String, ByVal parenttblEmployeesRowBytblEmployees_tblProject1 As tblEmployeesRow, ByVal fldProject1stExtention As Boolean, ByVal fldProject2ndCustShippingID As Integer, ByVal fldProject1stExtentionGovtDate As Date, ByVal fldProject1stGovtShippingID As Integer, ByVal fldProject1stExtentionCustDate As Date, ByVal fldProject1stCustShippingID As Integer, ByVal fldProject2ndExtention As Boolean, ByVal fldProject2ndExtentionGovtDate As Date, ByVal fldProject2ndGovtShippingID As Integer, ByVal fldProject2ndExtentionCustDate As Date) As tblProjectRow
            Dim rowtblProjectRow As tblProjectRow = CType(Me.NewRow,tblProjectRow)
            Dim columnValuesArray() As Object = New Object() {Nothing, Nothing, fldProjectDescriptionID, fldProjectDueDate, Nothing, fldProjectCompleted, Nothing, Nothing, fldProjectGovtDate, fldProjectCustDate, fldProjectNote, fldProjectCompleteDate, fldProjectYear, fldStaff1st, fldStaff2nd, fldStaff3rd, fldProjectDeliveryNote, fldProjectReceivedDate, fldProjectOpenedBy, fldProjectCreatedByID, fldCreatedDate, fldContact, Nothing, fldProject1stExtention, fldProject2ndCustShippingID, fldProject1stExtentionGovtDate, fldProject1stGovtShippingID, fldProject1stExtentionCustDate, fldProject1stCustShippingID, fldProject2ndExtention, fldProject2ndExtentionGovtDate, fldProject2ndGovtShippingID, fldProject2ndExtentionCustDate}
            If (Not (parenttblContactsRowBytblProject_tblContacts) Is Nothing) Then
                columnValuesArray(1) = parenttblContactsRowBytblProject_tblContacts(0)
            End If
            If (Not (parenttblEmployeesRowBytblEmployees_tblProject) Is Nothing) Then
                columnValuesArray(4) = parenttblEmployeesRowBytblEmployees_tblProject(0)
            End If
            If (Not (parentvalTblShippingMethodsRowByvalTblShippingMethods_tblProject) Is Nothing) Then
                columnValuesArray(6) = parentvalTblShippingMethodsRowByvalTblShippingMethods_tblProject(0)
            End If
            If (Not (parentvalTblShippingMethodsRowByvalTblShippingMethods_tblProject1) Is Nothing) Then
                columnValuesArray(7) = parentvalTblShippingMethodsRowByvalTblShippingMethods_tblProject1(0)
            End If
            If (Not (parenttblEmployeesRowBytblEmployees_tblProject1) Is Nothing) Then
                columnValuesArray(22) = parenttblEmployeesRowBytblEmployees_tblProject1(0)
            End If
            rowtblProjectRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowtblProjectRow)
            Return rowtblProjectRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Function FindByfldProjectID(ByVal fldProjectID As Integer) As tblProjectRow
            Return CType(Me.Rows.Find(New Object() {fldProjectID}),tblProjectRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As tblProjectDataTable = CType(MyBase.Clone,tblProjectDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New tblProjectDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnfldProjectID = MyBase.Columns("fldProjectID")
            Me.columnfldProjectContactID = MyBase.Columns("fldProjectContactID")
            Me.columnfldProjectDescriptionID = MyBase.Columns("fldProjectDescriptionID")
            Me.columnfldProjectDueDate = MyBase.Columns("fldProjectDueDate")
            Me.columnfldProjectEmployeeID = MyBase.Columns("fldProjectEmployeeID")
            Me.columnfldProjectCompleted = MyBase.Columns("fldProjectCompleted")
            Me.columnfldProjectGovtShippingID = MyBase.Columns("fldProjectGovtShippingID")
            Me.columnfldProjectCustShippingID = MyBase.Columns("fldProjectCustShippingID")
            Me.columnfldProjectGovtDate = MyBase.Columns("fldProjectGovtDate")
            Me.columnfldProjectCustDate = MyBase.Columns("fldProjectCustDate")
            Me.columnfldProjectNote = MyBase.Columns("fldProjectNote")
            Me.columnfldProjectCompleteDate = MyBase.Columns("fldProjectCompleteDate")
            Me.columnfldProjectYear = MyBase.Columns("fldProjectYear")
            Me.columnfldStaff1st = MyBase.Columns("fldStaff1st")
            Me.columnfldStaff2nd = MyBase.Columns("fldStaff2nd")
            Me.columnfldStaff3rd = MyBase.Columns("fldStaff3rd")
            Me.columnfldProjectDeliveryNote = MyBase.Columns("fldProjectDeliveryNote")
            Me.columnfldProjectReceivedDate = MyBase.Columns("fldProjectReceivedDate")
            Me.columnfldProjectOpenedBy = MyBase.Columns("fldProjectOpenedBy")
            Me.columnfldProjectCreatedByID = MyBase.Columns("fldProjectCreatedByID")
            Me.columnfldCreatedDate = MyBase.Columns("fldCreatedDate")
            Me.columnfldContact = MyBase.Columns("fldContact")
            Me.columnfldProjectCompleteRepID = MyBase.Columns("fldProjectCompleteRepID")
            Me.columnfldProject1stExtention = MyBase.Columns("fldProject1stExtention")
            Me.columnfldProject2ndCustShippingID = MyBase.Columns("fldProject2ndCustShippingID")
            Me.columnfldProject1stExtentionGovtDate = MyBase.Columns("fldProject1stExtentionGovtDate")
            Me.columnfldProject1stGovtShippingID = MyBase.Columns("fldProject1stGovtShippingID")
            Me.columnfldProject1stExtentionCustDate = MyBase.Columns("fldProject1stExtentionCustDate")
            Me.columnfldProject1stCustShippingID = MyBase.Columns("fldProject1stCustShippingID")
            Me.columnfldProject2ndExtention = MyBase.Columns("fldProject2ndExtention")
            Me.columnfldProject2ndExtentionGovtDate = MyBase.Columns("fldProject2ndExtentionGovtDate")
            Me.columnfldProject2ndGovtShippingID = MyBase.Columns("fldProject2ndGovtShippingID")
            Me.columnfldProject2ndExtentionCustDate = MyBase.Columns("fldProject2ndExtentionCustDate")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Private Sub InitClass()
            Me.columnfldProjectID = New Global.System.Data.DataColumn("fldProjectID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldProjectID)
            Me.columnfldProjectContactID = New Global.System.Data.DataColumn("fldProjectContactID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldProjectContactID)
            Me.columnfldProjectDescriptionID = New Global.System.Data.DataColumn("fldProjectDescriptionID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldProjectDescriptionID)
            Me.columnfldProjectDueDate = New Global.System.Data.DataColumn("fldProjectDueDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldProjectDueDate)
            Me.columnfldProjectEmployeeID = New Global.System.Data.DataColumn("fldProjectEmployeeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldProjectEmployeeID)
            Me.columnfldProjectCompleted = New Global.System.Data.DataColumn("fldProjectCompleted", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldProjectCompleted)
            Me.columnfldProjectGovtShippingID = New Global.System.Data.DataColumn("fldProjectGovtShippingID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldProjectGovtShippingID)
            Me.columnfldProjectCustShippingID = New Global.System.Data.DataColumn("fldProjectCustShippingID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldProjectCustShippingID)
            Me.columnfldProjectGovtDate = New Global.System.Data.DataColumn("fldProjectGovtDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldProjectGovtDate)
            Me.columnfldProjectCustDate = New Global.System.Data.DataColumn("fldProjectCustDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldProjectCustDate)
            Me.columnfldProjectNote = New Global.System.Data.DataColumn("fldProjectNote", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldProjectNote)
            Me.columnfldProjectCompleteDate = New Global.System.Data.DataColumn("fldProjectCompleteDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldProjectCompleteDate)
            Me.columnfldProjectYear = New Global.System.Data.DataColumn("fldProjectYear", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldProjectYear)
            Me.columnfldStaff1st = New Global.System.Data.DataColumn("fldStaff1st", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldStaff1st)
            Me.columnfldStaff2nd = New Global.System.Data.DataColumn("fldStaff2nd", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldStaff2nd)
            Me.columnfldStaff3rd = New Global.System.Data.DataColumn("fldStaff3rd", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldStaff3rd)
            Me.columnfldProjectDeliveryNote = New Global.System.Data.DataColumn("fldProjectDeliveryNote", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldProjectDeliveryNote)
            Me.columnfldProjectReceivedDate = New Global.System.Data.DataColumn("fldProjectReceivedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldProjectReceivedDate)
            Me.columnfldProjectOpenedBy = New Global.System.Data.DataColumn("fldProjectOpenedBy", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldProjectOpenedBy)
            Me.columnfldProjectCreatedByID = New Global.System.Data.DataColumn("fldProjectCreatedByID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldProjectCreatedByID)
            Me.columnfldCreatedDate = New Global.System.Data.DataColumn("fldCreatedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldCreatedDate)
            Me.columnfldContact = New Global.System.Data.DataColumn("fldContact", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldContact)
            Me.columnfldProjectCompleteRepID = New Global.System.Data.DataColumn("fldProjectCompleteRepID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldProjectCompleteRepID)
            Me.columnfldProject1stExtention = New Global.System.Data.DataColumn("fldProject1stExtention", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldProject1stExtention)
            Me.columnfldProject2ndCustShippingID = New Global.System.Data.DataColumn("fldProject2ndCustShippingID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldProject2ndCustShippingID)
            Me.columnfldProject1stExtentionGovtDate = New Global.System.Data.DataColumn("fldProject1stExtentionGovtDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldProject1stExtentionGovtDate)
            Me.columnfldProject1stGovtShippingID = New Global.System.Data.DataColumn("fldProject1stGovtShippingID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldProject1stGovtShippingID)
            Me.columnfldProject1stExtentionCustDate = New Global.System.Data.DataColumn("fldProject1stExtentionCustDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldProject1stExtentionCustDate)
            Me.columnfldProject1stCustShippingID = New Global.System.Data.DataColumn("fldProject1stCustShippingID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldProject1stCustShippingID)
            Me.columnfldProject2ndExtention = New Global.System.Data.DataColumn("fldProject2ndExtention", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldProject2ndExtention)
            Me.columnfldProject2ndExtentionGovtDate = New Global.System.Data.DataColumn("fldProject2ndExtentionGovtDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldProject2ndExtentionGovtDate)
            Me.columnfldProject2ndGovtShippingID = New Global.System.Data.DataColumn("fldProject2ndGovtShippingID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldProject2ndGovtShippingID)
            Me.columnfldProject2ndExtentionCustDate = New Global.System.Data.DataColumn("fldProject2ndExtentionCustDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldProject2ndExtentionCustDate)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnfldProjectID}, true))
            Me.columnfldProjectID.AutoIncrement = true
            Me.columnfldProjectID.AutoIncrementSeed = -1
            Me.columnfldProjectID.AutoIncrementStep = -1
            Me.columnfldProjectID.AllowDBNull = false
            Me.columnfldProjectID.ReadOnly = true
            Me.columnfldProjectID.Unique = true
            Me.columnfldProjectNote.MaxLength = 2147483647
            Me.columnfldProjectDeliveryNote.MaxLength = 2147483647
            Me.columnfldContact.MaxLength = 50
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Function NewtblProjectRow() As tblProjectRow
            Return CType(Me.NewRow,tblProjectRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New tblProjectRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(tblProjectRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent tblProjectRowChanged(Me, New tblProjectRowChangeEvent(CType(e.Row,tblProjectRow), e.Action))
        End Sub
        
    End Class
    
End Class
