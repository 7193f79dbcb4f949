Option Strict Off
Option Explicit On

Partial Public Class rptFullContactData
    Inherits Global.System.Data.DataSet
    
    Partial Public Class tblContactsDataTable
        Inherits Global.System.Data.TypedTableBase(Of tblContactsRow)
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Private Sub InitClass()
            Me.columnfldContactID = New Global.System.Data.DataColumn("fldContactID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldContactID)
            Me.columnfldContactTypeID = New Global.System.Data.DataColumn("fldContactTypeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldContactTypeID)
            Me.columnfldCompanyName = New Global.System.Data.DataColumn("fldCompanyName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldCompanyName)
            Me.columnfldFirstName = New Global.System.Data.DataColumn("fldFirstName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldFirstName)
            Me.columnfldLastName = New Global.System.Data.DataColumn("fldLastName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldLastName)
            Me.columnfldTitle = New Global.System.Data.DataColumn("fldTitle", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTitle)
            Me.columnfldWorkPhone = New Global.System.Data.DataColumn("fldWorkPhone", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldWorkPhone)
            Me.columnfldFaxPhone = New Global.System.Data.DataColumn("fldFaxPhone", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldFaxPhone)
            Me.columnfldWorkExtension = New Global.System.Data.DataColumn("fldWorkExtension", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldWorkExtension)
            Me.columnfldHomePhone = New Global.System.Data.DataColumn("fldHomePhone", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldHomePhone)
            Me.columnfldMobilePhone = New Global.System.Data.DataColumn("fldMobilePhone", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldMobilePhone)
            Me.columnfldExtraPhone1 = New Global.System.Data.DataColumn("fldExtraPhone1", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldExtraPhone1)
            Me.columnfldExtraPhone1Desc = New Global.System.Data.DataColumn("fldExtraPhone1Desc", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldExtraPhone1Desc)
            Me.columnfldExtraPhone2 = New Global.System.Data.DataColumn("fldExtraPhone2", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldExtraPhone2)
            Me.columnfldextraPhone2Desc = New Global.System.Data.DataColumn("fldextraPhone2Desc", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldextraPhone2Desc)
            Me.columnfldPager = New Global.System.Data.DataColumn("fldPager", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldPager)
            Me.columnfldCustServPhone = New Global.System.Data.DataColumn("fldCustServPhone", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldCustServPhone)
            Me.columnfldSalesPhone = New Global.System.Data.DataColumn("fldSalesPhone", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldSalesPhone)
            Me.columnfldTechSupportPhone = New Global.System.Data.DataColumn("fldTechSupportPhone", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTechSupportPhone)
            Me.columnfldSocialSecurityNum = New Global.System.Data.DataColumn("fldSocialSecurityNum", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldSocialSecurityNum)
            Me.columnfldFEIN = New Global.System.Data.DataColumn("fldFEIN", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldFEIN)
            Me.columnfldCustomerNumber = New Global.System.Data.DataColumn("fldCustomerNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldCustomerNumber)
            Me.columnfldAccountNumber = New Global.System.Data.DataColumn("fldAccountNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldAccountNumber)
            Me.columnfldAddressLine1 = New Global.System.Data.DataColumn("fldAddressLine1", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldAddressLine1)
            Me.columnfldAddressLine2 = New Global.System.Data.DataColumn("fldAddressLine2", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldAddressLine2)
            Me.columnfldCity = New Global.System.Data.DataColumn("fldCity", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldCity)
            Me.columnfldState = New Global.System.Data.DataColumn("fldState", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldState)
            Me.columnfldZipCode = New Global.System.Data.DataColumn("fldZipCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldZipCode)
            Me.columnfldEmailAddress = New Global.System.Data.DataColumn("fldEmailAddress", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldEmailAddress)
            Me.columnfldWebAddress = New Global.System.Data.DataColumn("fldWebAddress", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldWebAddress)
            Me.columnfldNotes = New Global.System.Data.DataColumn("fldNotes", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldNotes)
            Me.columnfldAssignedEmpID = New Global.System.Data.DataColumn("fldAssignedEmpID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldAssignedEmpID)
            Me.columnfldFYEnding = New Global.System.Data.DataColumn("fldFYEnding", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldFYEnding)
            Me.columnfldEntityTypeID = New Global.System.Data.DataColumn("fldEntityTypeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldEntityTypeID)
            Me.columnfldProfessionID = New Global.System.Data.DataColumn("fldProfessionID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldProfessionID)
            Me.columnfldIndustryID = New Global.System.Data.DataColumn("fldIndustryID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldIndustryID)
            Me.columnfldProductLine1ID = New Global.System.Data.DataColumn("fldProductLine1ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldProductLine1ID)
            Me.columnfldProductLine2ID = New Global.System.Data.DataColumn("fldProductLine2ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldProductLine2ID)
            Me.columnfldProductLine3ID = New Global.System.Data.DataColumn("fldProductLine3ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldProductLine3ID)
            Me.columnfldPaymentTermID = New Global.System.Data.DataColumn("fldPaymentTermID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldPaymentTermID)
            Me.columnfldEmployeeID = New Global.System.Data.DataColumn("fldEmployeeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldEmployeeID)
            Me.columnfldTaxPrepFee = New Global.System.Data.DataColumn("fldTaxPrepFee", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTaxPrepFee)
            Me.columnfldDOI = New Global.System.Data.DataColumn("fldDOI", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldDOI)
            Me.columnfldDOB = New Global.System.Data.DataColumn("fldDOB", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldDOB)
            Me.columnfldReferredBy = New Global.System.Data.DataColumn("fldReferredBy", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldReferredBy)
            Me.columnfldOwnerID = New Global.System.Data.DataColumn("fldOwnerID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldOwnerID)
            Me.columnfldReviewEstimates = New Global.System.Data.DataColumn("fldReviewEstimates", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldReviewEstimates)
            Me.columnfldStateID = New Global.System.Data.DataColumn("fldStateID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldStateID)
            Me.columnfldOrganizerLabel = New Global.System.Data.DataColumn("fldOrganizerLabel", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldOrganizerLabel)
            Me.columnfldPayrollLabel = New Global.System.Data.DataColumn("fldPayrollLabel", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldPayrollLabel)
            Me.columnfldSalesTaxReturnLabel = New Global.System.Data.DataColumn("fldSalesTaxReturnLabel", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldSalesTaxReturnLabel)
            Me.columnfldEstimateLabel = New Global.System.Data.DataColumn("fldEstimateLabel", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldEstimateLabel)
            Me.columnfldPurchasingInfo = New Global.System.Data.DataColumn("fldPurchasingInfo", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldPurchasingInfo)
            Me.columnfldSendDemo = New Global.System.Data.DataColumn("fldSendDemo", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldSendDemo)
            Me.columnfldBringDemo = New Global.System.Data.DataColumn("fldBringDemo", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldBringDemo)
            Me.columnfldNetworkServices = New Global.System.Data.DataColumn("fldNetworkServices", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldNetworkServices)
            Me.columnfldComputerServices = New Global.System.Data.DataColumn("fldComputerServices", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldComputerServices)
            Me.columnfldPrinterServices = New Global.System.Data.DataColumn("fldPrinterServices", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldPrinterServices)
            Me.columnfldClientSince = New Global.System.Data.DataColumn("fldClientSince", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldClientSince)
            Me.columnfldCountry = New Global.System.Data.DataColumn("fldCountry", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldCountry)
            Me.columnfldIntPhone = New Global.System.Data.DataColumn("fldIntPhone", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldIntPhone)
            Me.columnfldCurrent = New Global.System.Data.DataColumn("fldCurrent", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldCurrent)
            Me.columnfldStateBoardNumber = New Global.System.Data.DataColumn("fldStateBoardNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldStateBoardNumber)
            Me.columnfldEDDNumber = New Global.System.Data.DataColumn("fldEDDNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldEDDNumber)
            Me.columnfldSalutation = New Global.System.Data.DataColumn("fldSalutation", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldSalutation)
            Me.columnfldFormalName = New Global.System.Data.DataColumn("fldFormalName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldFormalName)
            Me.columnfldAccountingLabel = New Global.System.Data.DataColumn("fldAccountingLabel", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldAccountingLabel)
            Me.columnfldTaxLabel = New Global.System.Data.DataColumn("fldTaxLabel", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldTaxLabel)
            Me.columnfldPersonalLabel = New Global.System.Data.DataColumn("fldPersonalLabel", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldPersonalLabel)
            Me.columnfldMarketingLabel = New Global.System.Data.DataColumn("fldMarketingLabel", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldMarketingLabel)
            Me.columnfldUD1Label = New Global.System.Data.DataColumn("fldUD1Label", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldUD1Label)
            Me.columnfldUD2Label = New Global.System.Data.DataColumn("fldUD2Label", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldUD2Label)
            Me.columnfldUD3Label = New Global.System.Data.DataColumn("fldUD3Label", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldUD3Label)
            Me.columnfldUD4Label = New Global.System.Data.DataColumn("fldUD4Label", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldUD4Label)
            Me.columnfldRelationshipTypeID = New Global.System.Data.DataColumn("fldRelationshipTypeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldRelationshipTypeID)
            Me.columnfldCustom1 = New Global.System.Data.DataColumn("fldCustom1", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldCustom1)
            Me.columnfldCustom2 = New Global.System.Data.DataColumn("fldCustom2", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldCustom2)
            Me.columnfldCustom3 = New Global.System.Data.DataColumn("fldCustom3", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldCustom3)
            Me.columnfldCustom4 = New Global.System.Data.DataColumn("fldCustom4", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldCustom4)
            Me.columnfldUD5Label = New Global.System.Data.DataColumn("fldUD5Label", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldUD5Label)
            Me.columnfldUD6Label = New Global.System.Data.DataColumn("fldUD6Label", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldUD6Label)
            Me.columnfldUD7Label = New Global.System.Data.DataColumn("fldUD7Label", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldUD7Label)
            Me.columnfldUD8Label = New Global.System.Data.DataColumn("fldUD8Label", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldUD8Label)
            Me.columnfldMainPhone = New Global.System.Data.DataColumn("fldMainPhone", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldMainPhone)
            Me.columnfldMainExtension = New Global.System.Data.DataColumn("fldMainExtension", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldMainExtension)
            Me.columnfldCompanyID = New Global.System.Data.DataColumn("fldCompanyID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldCompanyID)
            Me.columnfldPrintAs = New Global.System.Data.DataColumn("fldPrintAs", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldPrintAs)
            Me.columnfldBillingManagerID = New Global.System.Data.DataColumn("fldBillingManagerID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldBillingManagerID)
            Me.columnfldAddressLine3 = New Global.System.Data.DataColumn("fldAddressLine3", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldAddressLine3)
            Me.columnfldRelationshipID = New Global.System.Data.DataColumn("fldRelationshipID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldRelationshipID)
            Me.columnfldSalesTaxPercentage = New Global.System.Data.DataColumn("fldSalesTaxPercentage", GetType(Single), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldSalesTaxPercentage)
            Me.columnfldSpouseID = New Global.System.Data.DataColumn("fldSpouseID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldSpouseID)
            Me.columnfldOccupation = New Global.System.Data.DataColumn("fldOccupation", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldOccupation)
            Me.columnfldMaritalStatus = New Global.System.Data.DataColumn("fldMaritalStatus", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldMaritalStatus)
            Me.columnfldCustom5 = New Global.System.Data.DataColumn("fldCustom5", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldCustom5)
            Me.columnfldModifiedDate = New Global.System.Data.DataColumn("fldModifiedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldModifiedDate)
            Me.columnfldModifiedBy = New Global.System.Data.DataColumn("fldModifiedBy", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldModifiedBy)
            Me.columnfldCreatedBy = New Global.System.Data.DataColumn("fldCreatedBy", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldCreatedBy)
            Me.columnfldCreatedDate = New Global.System.Data.DataColumn("fldCreatedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldCreatedDate)
            Me.columnfldBillingContactID = New Global.System.Data.DataColumn("fldBillingContactID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfldBillingContactID)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnfldContactID}, true))
            Me.columnfldContactID.AutoIncrement = true
            Me.columnfldContactID.AutoIncrementSeed = -1
            Me.columnfldContactID.AutoIncrementStep = -1
            Me.columnfldContactID.AllowDBNull = false
            Me.columnfldContactID.ReadOnly = true
            Me.columnfldContactID.Unique = true
            Me.columnfldCompanyName.MaxLength = 60
            Me.columnfldFirstName.MaxLength = 15
            Me.columnfldLastName.MaxLength = 15
            Me.columnfldTitle.MaxLength = 25
            Me.columnfldWorkPhone.MaxLength = 30
            Me.columnfldFaxPhone.MaxLength = 30
            Me.columnfldWorkExtension.MaxLength = 5
            Me.columnfldHomePhone.MaxLength = 30
            Me.columnfldMobilePhone.MaxLength = 30
            Me.columnfldExtraPhone1.MaxLength = 30
            Me.columnfldExtraPhone1Desc.MaxLength = 50
            Me.columnfldExtraPhone2.MaxLength = 30
            Me.columnfldextraPhone2Desc.MaxLength = 50
            Me.columnfldPager.MaxLength = 30
            Me.columnfldCustServPhone.MaxLength = 30
            Me.columnfldSalesPhone.MaxLength = 30
            Me.columnfldTechSupportPhone.MaxLength = 30
            Me.columnfldSocialSecurityNum.MaxLength = 11
            Me.columnfldFEIN.MaxLength = 10
            Me.columnfldCustomerNumber.MaxLength = 15
            Me.columnfldAccountNumber.MaxLength = 9
            Me.columnfldAddressLine1.MaxLength = 45
            Me.columnfldAddressLine2.MaxLength = 45
            Me.columnfldCity.MaxLength = 50
            Me.columnfldZipCode.MaxLength = 30
            Me.columnfldEmailAddress.MaxLength = 255
            Me.columnfldWebAddress.MaxLength = 2147483647
            Me.columnfldNotes.MaxLength = 2147483647
            Me.columnfldStateID.MaxLength = 17
            Me.columnfldCountry.MaxLength = 50
            Me.columnfldIntPhone.MaxLength = 50
            Me.columnfldCurrent.AllowDBNull = false
            Me.columnfldStateBoardNumber.MaxLength = 50
            Me.columnfldEDDNumber.MaxLength = 50
            Me.columnfldSalutation.MaxLength = 50
            Me.columnfldFormalName.MaxLength = 50
            Me.columnfldCustom1.MaxLength = 50
            Me.columnfldCustom2.MaxLength = 50
            Me.columnfldCustom3.MaxLength = 50
            Me.columnfldCustom4.MaxLength = 50
            Me.columnfldMainPhone.MaxLength = 30
            Me.columnfldMainExtension.MaxLength = 10
            Me.columnfldPrintAs.MaxLength = 60
            Me.columnfldAddressLine3.MaxLength = 50
            Me.columnfldOccupation.MaxLength = 50
            Me.columnfldMaritalStatus.MaxLength = 1
            Me.columnfldCustom5.MaxLength = 50
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Function NewtblContactsRow() As tblContactsRow
            Return CType(Me.NewRow,tblContactsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New tblContactsRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(tblContactsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.tblContactsRowChangedEvent) Is Nothing) Then
                RaiseEvent tblContactsRowChanged(Me, New tblContactsRowChangeEvent(CType(e.Row,tblContactsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.tblContactsRowChangingEvent) Is Nothing) Then
                RaiseEvent tblContactsRowChanging(Me, New tblContactsRowChangeEvent(CType(e.Row,tblContactsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.tblContactsRowDeletedEvent) Is Nothing) Then
                RaiseEvent tblContactsRowDeleted(Me, New tblContactsRowChangeEvent(CType(e.Row,tblContactsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.tblContactsRowDeletingEvent) Is Nothing) Then
                RaiseEvent tblContactsRowDeleting(Me, New tblContactsRowChangeEvent(CType(e.Row,tblContactsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Sub RemovetblContactsRow(ByVal row As tblContactsRow)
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
            attribute2.FixedValue = "tblContactsDataTable"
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
