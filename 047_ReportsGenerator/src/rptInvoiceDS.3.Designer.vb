Option Strict Off
Option Explicit On

Partial Public Class rptInvoiceDS
    Inherits Global.System.Data.DataSet
    
    Partial Public Class LineItemsDataTable
        Inherits Global.System.Data.TypedTableBase(Of LineItemsRow)
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnLineItemID = MyBase.Columns("LineItemID")
            Me.columnInvoiceID = MyBase.Columns("InvoiceID")
            Me.columnDescription = MyBase.Columns("Description")
            Me.columnAmount = MyBase.Columns("Amount")
            Me.columnQuantity = MyBase.Columns("Quantity")
            Me.columnLineItemTypeID = MyBase.Columns("LineItemTypeID")
            Me.columnIsCustomLineItem = MyBase.Columns("IsCustomLineItem")
            Me.columnShowQuantity = MyBase.Columns("ShowQuantity")
            Me.columnGroupByID = MyBase.Columns("GroupByID")
            Me.columnServiceDate = MyBase.Columns("ServiceDate")
            Me.columnGroupByID2 = MyBase.Columns("GroupByID2")
            Me.columnEmployeeID = MyBase.Columns("EmployeeID")
            Me.columnProjectID = MyBase.Columns("ProjectID")
            Me.columnWorkCodeID = MyBase.Columns("WorkCodeID")
            Me.columnfldTimeCardID = MyBase.Columns("fldTimeCardID")
            Me.columnfldTimeCardContactID = MyBase.Columns("fldTimeCardContactID")
            Me.columnfldTimeCardInvoiceID = MyBase.Columns("fldTimeCardInvoiceID")
            Me.columnfldTimeCardEmployeeID = MyBase.Columns("fldTimeCardEmployeeID")
            Me.columnfldTimeCardProjectID = MyBase.Columns("fldTimeCardProjectID")
            Me.columnfldTimeCardWorkCodeID = MyBase.Columns("fldTimeCardWorkCodeID")
            Me.columnfldTimeCardStartTime = MyBase.Columns("fldTimeCardStartTime")
            Me.columnfldTimeCardEndTime = MyBase.Columns("fldTimeCardEndTime")
            Me.columnfldTimeCardTotalTime = MyBase.Columns("fldTimeCardTotalTime")
            Me.columnfldTimeCardDate = MyBase.Columns("fldTimeCardDate")
            Me.columnfldTimeCardNote = MyBase.Columns("fldTimeCardNote")
            Me.columnfldTimeCardBillableTime = MyBase.Columns("fldTimeCardBillableTime")
            Me.columnfldTimeCardBillable = MyBase.Columns("fldTimeCardBillable")
            Me.columnfldTimeCardBillableRate = MyBase.Columns("fldTimeCardBillableRate")
            Me.columnfldTimeCardPayPeriod = MyBase.Columns("fldTimeCardPayPeriod")
            Me.columnfldTimeCardReconciled = MyBase.Columns("fldTimeCardReconciled")
            Me.columnfldTimeCardInvoiceCodeID = MyBase.Columns("fldTimeCardInvoiceCodeID")
            Me.columnfldTimeCardInvoiced = MyBase.Columns("fldTimeCardInvoiced")
            Me.columnfldTimeCardMarkUpHrs = MyBase.Columns("fldTimeCardMarkUpHrs")
            Me.columnfldTimeCardMarkUpDollars = MyBase.Columns("fldTimeCardMarkUpDollars")
            Me.columnfldTimeCardExpense = MyBase.Columns("fldTimeCardExpense")
            Me.columnfldTimeCardMileage = MyBase.Columns("fldTimeCardMileage")
            Me.columnfldStatusID = MyBase.Columns("fldStatusID")
            Me.columnfldTimeCardInvoiceThisCard = MyBase.Columns("fldTimeCardInvoiceThisCard")
            Me.columnfldTimeCardWCNumericID = MyBase.Columns("fldTimeCardWCNumericID")
            Me.columnfldProjectStatusID = MyBase.Columns("fldProjectStatusID")
            Me.columnfldHistoryID = MyBase.Columns("fldHistoryID")
            Me.columnfldTimeCardSource = MyBase.Columns("fldTimeCardSource")
            Me.columnfldTimeCardSourceID = MyBase.Columns("fldTimeCardSourceID")
            Me.columnfldImported = MyBase.Columns("fldImported")
            Me.columnfldImportDate = MyBase.Columns("fldImportDate")
            Me.columnfldTimeCardStaffCost = MyBase.Columns("fldTimeCardStaffCost")
            Me.columnfldStaffEditingID = MyBase.Columns("fldStaffEditingID")
            Me.columnfldCreatedDate = MyBase.Columns("fldCreatedDate")
            Me.columnfldCreatedBy = MyBase.Columns("fldCreatedBy")
            Me.columnfldModifiedDate = MyBase.Columns("fldModifiedDate")
            Me.columnfldModifiedBy = MyBase.Columns("fldModifiedBy")
            Me.columnfldTimeCardStaffRate = MyBase.Columns("fldTimeCardStaffRate")
            Me.columnfldTimeCardPayable = MyBase.Columns("fldTimeCardPayable")
            Me.columnfldSentToPayable = MyBase.Columns("fldSentToPayable")
            Me.columnfldQBErrorDescription = MyBase.Columns("fldQBErrorDescription")
            Me.columnfldBillID = MyBase.Columns("fldBillID")
            Me.columnfldBillLineID = MyBase.Columns("fldBillLineID")
            Me.columnfldBillDateTime = MyBase.Columns("fldBillDateTime")
            Me.columnfldTimeCardPayableTime = MyBase.Columns("fldTimeCardPayableTime")
            Me.columnfldEventStatusID = MyBase.Columns("fldEventStatusID")
            Me.columnfldIsTaxable = MyBase.Columns("fldIsTaxable")
            Me.columnfldAudit = MyBase.Columns("fldAudit")
            Me.columnSSMA_TimeStamp = MyBase.Columns("SSMA_TimeStamp")
            Me.columnfldQBDirty = MyBase.Columns("fldQBDirty")
            Me.columnfldOverRideDate = MyBase.Columns("fldOverRideDate")
            Me.columnLineItemID1 = MyBase.Columns("LineItemID1")
            Me.columnEmployee = MyBase.Columns("Employee")
            Me.columnProject = MyBase.Columns("Project")
            Me.columnWorkCode = MyBase.Columns("WorkCode")
            Me.columnDepartment = MyBase.Columns("Department")
            Me.columnGroupName = MyBase.Columns("GroupName")
            Me.columnTCEmployee = MyBase.Columns("TCEmployee")
            Me.columnLegalEmployee = MyBase.Columns("LegalEmployee")
            Me.columnExpenses = MyBase.Columns("Expenses")
            Me.columnHasExpense = MyBase.Columns("HasExpense")
            Me.columnHasMileage = MyBase.Columns("HasMileage")
            Me.columnGroupHeaderName = MyBase.Columns("GroupHeaderName")
            Me.columnDescription1 = MyBase.Columns("Description1")
            Me.columnEmpInitials = MyBase.Columns("EmpInitials")
            Me.columnEmpSortOrder = MyBase.Columns("EmpSortOrder")
            Me.columnWCSortOrder = MyBase.Columns("WCSortOrder")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Private Sub InitClass()
            Me.columnLineItemID = New Global.System.Data.DataColumn("LineItemID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLineItemID)
            Me.columnInvoiceID = New Global.System.Data.DataColumn("InvoiceID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnInvoiceID)
            Me.columnDescription = New Global.System.Data.DataColumn("Description", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDescription)
            Me.columnAmount = New Global.System.Data.DataColumn("Amount", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAmount)
            Me.columnQuantity = New Global.System.Data.DataColumn("Quantity", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnQuantity)
            Me.columnLineItemTypeID = New Global.System.Data.DataColumn("LineItemTypeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLineItemTypeID)
            Me.columnIsCustomLineItem = New Global.System.Data.DataColumn("IsCustomLineItem", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIsCustomLineItem)
            Me.columnShowQuantity = New Global.System.Data.DataColumn("ShowQuantity", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnShowQuantity)
            Me.columnGroupByID = New Global.System.Data.DataColumn("GroupByID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGroupByID)
            Me.columnServiceDate = New Global.System.Data.DataColumn("ServiceDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnServiceDate)
            Me.columnGroupByID2 = New Global.System.Data.DataColumn("GroupByID2", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGroupByID2)
            Me.columnEmployeeID = New Global.System.Data.DataColumn("EmployeeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEmployeeID)
            Me.columnProjectID = New Global.System.Data.DataColumn("ProjectID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProjectID)
            Me.columnWorkCodeID = New Global.System.Data.DataColumn("WorkCodeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWorkCodeID)
            Me.columnfldTimeCardID = New Global.System.Data.DataColumn("fldTimeCardID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTimeCardID)
            Me.columnfldTimeCardContactID = New Global.System.Data.DataColumn("fldTimeCardContactID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTimeCardContactID)
            Me.columnfldTimeCardInvoiceID = New Global.System.Data.DataColumn("fldTimeCardInvoiceID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTimeCardInvoiceID)
            Me.columnfldTimeCardEmployeeID = New Global.System.Data.DataColumn("fldTimeCardEmployeeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTimeCardEmployeeID)
            Me.columnfldTimeCardProjectID = New Global.System.Data.DataColumn("fldTimeCardProjectID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTimeCardProjectID)
            Me.columnfldTimeCardWorkCodeID = New Global.System.Data.DataColumn("fldTimeCardWorkCodeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTimeCardWorkCodeID)
            Me.columnfldTimeCardStartTime = New Global.System.Data.DataColumn("fldTimeCardStartTime", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTimeCardStartTime)
            Me.columnfldTimeCardEndTime = New Global.System.Data.DataColumn("fldTimeCardEndTime", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTimeCardEndTime)
            Me.columnfldTimeCardTotalTime = New Global.System.Data.DataColumn("fldTimeCardTotalTime", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTimeCardTotalTime)
            Me.columnfldTimeCardDate = New Global.System.Data.DataColumn("fldTimeCardDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTimeCardDate)
            Me.columnfldTimeCardNote = New Global.System.Data.DataColumn("fldTimeCardNote", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTimeCardNote)
            Me.columnfldTimeCardBillableTime = New Global.System.Data.DataColumn("fldTimeCardBillableTime", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTimeCardBillableTime)
            Me.columnfldTimeCardBillable = New Global.System.Data.DataColumn("fldTimeCardBillable", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTimeCardBillable)
            Me.columnfldTimeCardBillableRate = New Global.System.Data.DataColumn("fldTimeCardBillableRate", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTimeCardBillableRate)
            Me.columnfldTimeCardPayPeriod = New Global.System.Data.DataColumn("fldTimeCardPayPeriod", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTimeCardPayPeriod)
            Me.columnfldTimeCardReconciled = New Global.System.Data.DataColumn("fldTimeCardReconciled", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTimeCardReconciled)
            Me.columnfldTimeCardInvoiceCodeID = New Global.System.Data.DataColumn("fldTimeCardInvoiceCodeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTimeCardInvoiceCodeID)
            Me.columnfldTimeCardInvoiced = New Global.System.Data.DataColumn("fldTimeCardInvoiced", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTimeCardInvoiced)
            Me.columnfldTimeCardMarkUpHrs = New Global.System.Data.DataColumn("fldTimeCardMarkUpHrs", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTimeCardMarkUpHrs)
            Me.columnfldTimeCardMarkUpDollars = New Global.System.Data.DataColumn("fldTimeCardMarkUpDollars", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTimeCardMarkUpDollars)
            Me.columnfldTimeCardExpense = New Global.System.Data.DataColumn("fldTimeCardExpense", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTimeCardExpense)
            Me.columnfldTimeCardMileage = New Global.System.Data.DataColumn("fldTimeCardMileage", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTimeCardMileage)
            Me.columnfldStatusID = New Global.System.Data.DataColumn("fldStatusID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldStatusID)
            Me.columnfldTimeCardInvoiceThisCard = New Global.System.Data.DataColumn("fldTimeCardInvoiceThisCard", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTimeCardInvoiceThisCard)
            Me.columnfldTimeCardWCNumericID = New Global.System.Data.DataColumn("fldTimeCardWCNumericID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTimeCardWCNumericID)
            Me.columnfldProjectStatusID = New Global.System.Data.DataColumn("fldProjectStatusID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldProjectStatusID)
            Me.columnfldHistoryID = New Global.System.Data.DataColumn("fldHistoryID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldHistoryID)
            Me.columnfldTimeCardSource = New Global.System.Data.DataColumn("fldTimeCardSource", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTimeCardSource)
            Me.columnfldTimeCardSourceID = New Global.System.Data.DataColumn("fldTimeCardSourceID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTimeCardSourceID)
            Me.columnfldImported = New Global.System.Data.DataColumn("fldImported", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldImported)
            Me.columnfldImportDate = New Global.System.Data.DataColumn("fldImportDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldImportDate)
            Me.columnfldTimeCardStaffCost = New Global.System.Data.DataColumn("fldTimeCardStaffCost", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTimeCardStaffCost)
            Me.columnfldStaffEditingID = New Global.System.Data.DataColumn("fldStaffEditingID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldStaffEditingID)
            Me.columnfldCreatedDate = New Global.System.Data.DataColumn("fldCreatedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldCreatedDate)
            Me.columnfldCreatedBy = New Global.System.Data.DataColumn("fldCreatedBy", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldCreatedBy)
            Me.columnfldModifiedDate = New Global.System.Data.DataColumn("fldModifiedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldModifiedDate)
            Me.columnfldModifiedBy = New Global.System.Data.DataColumn("fldModifiedBy", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldModifiedBy)
            Me.columnfldTimeCardStaffRate = New Global.System.Data.DataColumn("fldTimeCardStaffRate", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTimeCardStaffRate)
            Me.columnfldTimeCardPayable = New Global.System.Data.DataColumn("fldTimeCardPayable", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTimeCardPayable)
            Me.columnfldSentToPayable = New Global.System.Data.DataColumn("fldSentToPayable", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldSentToPayable)
            Me.columnfldQBErrorDescription = New Global.System.Data.DataColumn("fldQBErrorDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldQBErrorDescription)
            Me.columnfldBillID = New Global.System.Data.DataColumn("fldBillID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldBillID)
            Me.columnfldBillLineID = New Global.System.Data.DataColumn("fldBillLineID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldBillLineID)
            Me.columnfldBillDateTime = New Global.System.Data.DataColumn("fldBillDateTime", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldBillDateTime)
            Me.columnfldTimeCardPayableTime = New Global.System.Data.DataColumn("fldTimeCardPayableTime", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTimeCardPayableTime)
            Me.columnfldEventStatusID = New Global.System.Data.DataColumn("fldEventStatusID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldEventStatusID)
            Me.columnfldIsTaxable = New Global.System.Data.DataColumn("fldIsTaxable", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldIsTaxable)
            Me.columnfldAudit = New Global.System.Data.DataColumn("fldAudit", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldAudit)
            Me.columnSSMA_TimeStamp = New Global.System.Data.DataColumn("SSMA_TimeStamp", GetType(Byte()), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSSMA_TimeStamp)
            Me.columnfldQBDirty = New Global.System.Data.DataColumn("fldQBDirty", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldQBDirty)
            Me.columnfldOverRideDate = New Global.System.Data.DataColumn("fldOverRideDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldOverRideDate)
            Me.columnLineItemID1 = New Global.System.Data.DataColumn("LineItemID1", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLineItemID1)
            Me.columnEmployee = New Global.System.Data.DataColumn("Employee", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEmployee)
            Me.columnProject = New Global.System.Data.DataColumn("Project", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProject)
            Me.columnWorkCode = New Global.System.Data.DataColumn("WorkCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWorkCode)
            Me.columnDepartment = New Global.System.Data.DataColumn("Department", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDepartment)
            Me.columnGroupName = New Global.System.Data.DataColumn("GroupName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGroupName)
            Me.columnTCEmployee = New Global.System.Data.DataColumn("TCEmployee", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTCEmployee)
            Me.columnLegalEmployee = New Global.System.Data.DataColumn("LegalEmployee", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLegalEmployee)
            Me.columnExpenses = New Global.System.Data.DataColumn("Expenses", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnExpenses)
            Me.columnHasExpense = New Global.System.Data.DataColumn("HasExpense", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHasExpense)
            Me.columnHasMileage = New Global.System.Data.DataColumn("HasMileage", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHasMileage)
            Me.columnGroupHeaderName = New Global.System.Data.DataColumn("GroupHeaderName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGroupHeaderName)
            Me.columnDescription1 = New Global.System.Data.DataColumn("Description1", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDescription1)
            Me.columnEmpInitials = New Global.System.Data.DataColumn("EmpInitials", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEmpInitials)
            Me.columnEmpSortOrder = New Global.System.Data.DataColumn("EmpSortOrder", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEmpSortOrder)
            Me.columnWCSortOrder = New Global.System.Data.DataColumn("WCSortOrder", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWCSortOrder)
            Me.columnLineItemID.AutoIncrement = true
            Me.columnLineItemID.AutoIncrementSeed = -1
            Me.columnLineItemID.AutoIncrementStep = -1
            Me.columnLineItemID.AllowDBNull = false
            Me.columnLineItemID.ReadOnly = true
            Me.columnDescription.MaxLength = 2147483647
            Me.columnfldTimeCardID.AutoIncrement = true
            Me.columnfldTimeCardID.AutoIncrementSeed = -1
            Me.columnfldTimeCardID.AutoIncrementStep = -1
            Me.columnfldTimeCardID.ReadOnly = true
            Me.columnfldTimeCardNote.MaxLength = 2147483647
            Me.columnfldQBErrorDescription.MaxLength = 2147483647
            Me.columnfldAudit.MaxLength = 2147483647
            Me.columnSSMA_TimeStamp.ReadOnly = true
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Function NewLineItemsRow() As LineItemsRow
            Return CType(Me.NewRow,LineItemsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New LineItemsRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(LineItemsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.LineItemsRowChangedEvent) Is Nothing) Then
                RaiseEvent LineItemsRowChanged(Me, New LineItemsRowChangeEvent(CType(e.Row,LineItemsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.LineItemsRowChangingEvent) Is Nothing) Then
                RaiseEvent LineItemsRowChanging(Me, New LineItemsRowChangeEvent(CType(e.Row,LineItemsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.LineItemsRowDeletedEvent) Is Nothing) Then
                RaiseEvent LineItemsRowDeleted(Me, New LineItemsRowChangeEvent(CType(e.Row,LineItemsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.LineItemsRowDeletingEvent) Is Nothing) Then
                RaiseEvent LineItemsRowDeleting(Me, New LineItemsRowChangeEvent(CType(e.Row,LineItemsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Sub RemoveLineItemsRow(ByVal row As LineItemsRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As rptInvoiceDS = New rptInvoiceDS()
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
            attribute2.FixedValue = "LineItemsDataTable"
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
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class tblInvoiceRow
        Inherits Global.System.Data.DataRow
        
        Private tabletblInvoice As tblInvoiceDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tabletblInvoice = CType(Me.Table,tblInvoiceDataTable)
        End Sub
        
    End Class
    
End Class
