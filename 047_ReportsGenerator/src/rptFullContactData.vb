Option Strict Off
Option Explicit On

' Completes the typed DataSet rptFullContactData: the members its designer fragments use that no fragment declares.
Partial Public Class rptFullContactData
    Inherits DataSet


    Partial Public Class tblAltContactsDataTable
        Inherits TypedTableBase(Of tblAltContactsRow)
        Public Sub New()
            Me.TableName = "tblAltContacts"
            Me.InitClass()
        End Sub

        Friend Sub New(ByVal table As DataTable)
            MyBase.New()
            Me.TableName = table.TableName
        End Sub

        Public ReadOnly Property fldContactIDColumn() As DataColumn
            Get
                Return Me.Columns("fldContactID")
            End Get
        End Property
        Public ReadOnly Property fldStateIDColumn() As DataColumn
            Get
                Return Me.Columns("fldStateID")
            End Get
        End Property
        Private Sub InitClass()
            Dim names As String() = {"fldContactID", "fldStateID"}
            Dim types As Type() = {GetType(String), GetType(String)}
            For i = 0 To names.Length - 1
                MyBase.Columns.Add(names(i), types(i))
            Next
            InitVars()
        End Sub
        Friend Sub InitVars()
        End Sub
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        Public Default ReadOnly Property Item(ByVal index As Integer) As tblAltContactsRow
            Get
                Return CType(Me.Rows(index), tblAltContactsRow)
            End Get
        End Property
        Public Event tblAltContactsRowChanging As tblAltContactsRowChangeEventHandler
        Public Event tblAltContactsRowChanged As tblAltContactsRowChangeEventHandler
        Public Event tblAltContactsRowDeleting As tblAltContactsRowChangeEventHandler
        Public Event tblAltContactsRowDeleted As tblAltContactsRowChangeEventHandler
        Protected Overrides Function CreateInstance() As DataTable
            Return New tblAltContactsDataTable()
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New tblAltContactsRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Type
            Return GetType(tblAltContactsRow)
        End Function
        Public Function NewtblAltContactsRow() As tblAltContactsRow
            Return CType(Me.NewRow(), tblAltContactsRow)
        End Function
        Public Sub RemovetblAltContactsRow(ByVal row As tblAltContactsRow)
            Me.Rows.Remove(row)
        End Sub
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent tblAltContactsRowChanged(Me, New tblAltContactsRowChangeEvent(CType(e.Row, tblAltContactsRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent tblAltContactsRowChanging(Me, New tblAltContactsRowChangeEvent(CType(e.Row, tblAltContactsRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent tblAltContactsRowDeleted(Me, New tblAltContactsRowChangeEvent(CType(e.Row, tblAltContactsRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent tblAltContactsRowDeleting(Me, New tblAltContactsRowChangeEvent(CType(e.Row, tblAltContactsRow), e.Action))
        End Sub
    End Class

    Partial Public Class tblAltContactsRow
        Inherits DataRow
        Private tabletblAltContacts As tblAltContactsDataTable
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tabletblAltContacts = CType(Me.Table, tblAltContactsDataTable)
        End Sub
    End Class

    Public Delegate Sub tblAltContactsRowChangeEventHandler(ByVal sender As Object, ByVal e As tblAltContactsRowChangeEvent)

    Public Class tblAltContactsRowChangeEvent
        Inherits EventArgs
        Public Sub New(ByVal row As tblAltContactsRow, ByVal action As DataRowAction)
            Me.Row = row
            Me.Action = action
        End Sub
        Public ReadOnly Property Row As tblAltContactsRow
        Public ReadOnly Property Action As DataRowAction
    End Class

    Partial Public Class tblContactsDataTable
        Public Sub New()
            Me.TableName = "tblContacts"
            Me.InitClass()
        End Sub

        Friend Sub New(ByVal table As DataTable)
            MyBase.New()
            Me.TableName = table.TableName
        End Sub

        Private columnfldWebAddress As DataColumn
        Public ReadOnly Property fldWebAddressColumn() As DataColumn
            Get
                Return Me.columnfldWebAddress
            End Get
        End Property
        Private columnfldNotes As DataColumn
        Public ReadOnly Property fldNotesColumn() As DataColumn
            Get
                Return Me.columnfldNotes
            End Get
        End Property
        Private columnfldAssignedEmpID As DataColumn
        Public ReadOnly Property fldAssignedEmpIDColumn() As DataColumn
            Get
                Return Me.columnfldAssignedEmpID
            End Get
        End Property
        Private columnfldFYEnding As DataColumn
        Public ReadOnly Property fldFYEndingColumn() As DataColumn
            Get
                Return Me.columnfldFYEnding
            End Get
        End Property
        Private columnfldEntityTypeID As DataColumn
        Public ReadOnly Property fldEntityTypeIDColumn() As DataColumn
            Get
                Return Me.columnfldEntityTypeID
            End Get
        End Property
        Private columnfldProfessionID As DataColumn
        Public ReadOnly Property fldProfessionIDColumn() As DataColumn
            Get
                Return Me.columnfldProfessionID
            End Get
        End Property
        Private columnfldIndustryID As DataColumn
        Public ReadOnly Property fldIndustryIDColumn() As DataColumn
            Get
                Return Me.columnfldIndustryID
            End Get
        End Property
        Private columnfldProductLine1ID As DataColumn
        Public ReadOnly Property fldProductLine1IDColumn() As DataColumn
            Get
                Return Me.columnfldProductLine1ID
            End Get
        End Property
        Private columnfldProductLine2ID As DataColumn
        Public ReadOnly Property fldProductLine2IDColumn() As DataColumn
            Get
                Return Me.columnfldProductLine2ID
            End Get
        End Property
        Private columnfldProductLine3ID As DataColumn
        Public ReadOnly Property fldProductLine3IDColumn() As DataColumn
            Get
                Return Me.columnfldProductLine3ID
            End Get
        End Property
        Private columnfldPaymentTermID As DataColumn
        Public ReadOnly Property fldPaymentTermIDColumn() As DataColumn
            Get
                Return Me.columnfldPaymentTermID
            End Get
        End Property
        Private columnfldEmployeeID As DataColumn
        Public ReadOnly Property fldEmployeeIDColumn() As DataColumn
            Get
                Return Me.columnfldEmployeeID
            End Get
        End Property
        Private columnfldTaxPrepFee As DataColumn
        Public ReadOnly Property fldTaxPrepFeeColumn() As DataColumn
            Get
                Return Me.columnfldTaxPrepFee
            End Get
        End Property
        Private columnfldDOI As DataColumn
        Public ReadOnly Property fldDOIColumn() As DataColumn
            Get
                Return Me.columnfldDOI
            End Get
        End Property
        Private columnfldDOB As DataColumn
        Public ReadOnly Property fldDOBColumn() As DataColumn
            Get
                Return Me.columnfldDOB
            End Get
        End Property
        Private columnfldReferredBy As DataColumn
        Public ReadOnly Property fldReferredByColumn() As DataColumn
            Get
                Return Me.columnfldReferredBy
            End Get
        End Property
        Private columnfldOwnerID As DataColumn
        Public ReadOnly Property fldOwnerIDColumn() As DataColumn
            Get
                Return Me.columnfldOwnerID
            End Get
        End Property
        Private columnfldReviewEstimates As DataColumn
        Public ReadOnly Property fldReviewEstimatesColumn() As DataColumn
            Get
                Return Me.columnfldReviewEstimates
            End Get
        End Property
        Private columnfldStateID As DataColumn
        Public ReadOnly Property fldStateIDColumn() As DataColumn
            Get
                Return Me.columnfldStateID
            End Get
        End Property
        Private columnfldOrganizerLabel As DataColumn
        Public ReadOnly Property fldOrganizerLabelColumn() As DataColumn
            Get
                Return Me.columnfldOrganizerLabel
            End Get
        End Property
        Private columnfldPayrollLabel As DataColumn
        Public ReadOnly Property fldPayrollLabelColumn() As DataColumn
            Get
                Return Me.columnfldPayrollLabel
            End Get
        End Property
        Private columnfldSalesTaxReturnLabel As DataColumn
        Public ReadOnly Property fldSalesTaxReturnLabelColumn() As DataColumn
            Get
                Return Me.columnfldSalesTaxReturnLabel
            End Get
        End Property
        Private columnfldEstimateLabel As DataColumn
        Public ReadOnly Property fldEstimateLabelColumn() As DataColumn
            Get
                Return Me.columnfldEstimateLabel
            End Get
        End Property
        Private columnfldPurchasingInfo As DataColumn
        Public ReadOnly Property fldPurchasingInfoColumn() As DataColumn
            Get
                Return Me.columnfldPurchasingInfo
            End Get
        End Property
        Private columnfldSendDemo As DataColumn
        Public ReadOnly Property fldSendDemoColumn() As DataColumn
            Get
                Return Me.columnfldSendDemo
            End Get
        End Property
        Private columnfldBringDemo As DataColumn
        Public ReadOnly Property fldBringDemoColumn() As DataColumn
            Get
                Return Me.columnfldBringDemo
            End Get
        End Property
        Private columnfldNetworkServices As DataColumn
        Public ReadOnly Property fldNetworkServicesColumn() As DataColumn
            Get
                Return Me.columnfldNetworkServices
            End Get
        End Property
        Private columnfldComputerServices As DataColumn
        Public ReadOnly Property fldComputerServicesColumn() As DataColumn
            Get
                Return Me.columnfldComputerServices
            End Get
        End Property
        Private columnfldPrinterServices As DataColumn
        Public ReadOnly Property fldPrinterServicesColumn() As DataColumn
            Get
                Return Me.columnfldPrinterServices
            End Get
        End Property
        Private columnfldClientSince As DataColumn
        Public ReadOnly Property fldClientSinceColumn() As DataColumn
            Get
                Return Me.columnfldClientSince
            End Get
        End Property
        Private columnfldCountry As DataColumn
        Public ReadOnly Property fldCountryColumn() As DataColumn
            Get
                Return Me.columnfldCountry
            End Get
        End Property
        Private columnfldIntPhone As DataColumn
        Public ReadOnly Property fldIntPhoneColumn() As DataColumn
            Get
                Return Me.columnfldIntPhone
            End Get
        End Property
        Private columnfldCurrent As DataColumn
        Public ReadOnly Property fldCurrentColumn() As DataColumn
            Get
                Return Me.columnfldCurrent
            End Get
        End Property
        Private columnfldStateBoardNumber As DataColumn
        Public ReadOnly Property fldStateBoardNumberColumn() As DataColumn
            Get
                Return Me.columnfldStateBoardNumber
            End Get
        End Property
        Private columnfldEDDNumber As DataColumn
        Public ReadOnly Property fldEDDNumberColumn() As DataColumn
            Get
                Return Me.columnfldEDDNumber
            End Get
        End Property
        Private columnfldSalutation As DataColumn
        Public ReadOnly Property fldSalutationColumn() As DataColumn
            Get
                Return Me.columnfldSalutation
            End Get
        End Property
        Private columnfldFormalName As DataColumn
        Public ReadOnly Property fldFormalNameColumn() As DataColumn
            Get
                Return Me.columnfldFormalName
            End Get
        End Property
        Private columnfldAccountingLabel As DataColumn
        Public ReadOnly Property fldAccountingLabelColumn() As DataColumn
            Get
                Return Me.columnfldAccountingLabel
            End Get
        End Property
        Private columnfldTaxLabel As DataColumn
        Public ReadOnly Property fldTaxLabelColumn() As DataColumn
            Get
                Return Me.columnfldTaxLabel
            End Get
        End Property
        Private columnfldPersonalLabel As DataColumn
        Public ReadOnly Property fldPersonalLabelColumn() As DataColumn
            Get
                Return Me.columnfldPersonalLabel
            End Get
        End Property
        Private columnfldMarketingLabel As DataColumn
        Public ReadOnly Property fldMarketingLabelColumn() As DataColumn
            Get
                Return Me.columnfldMarketingLabel
            End Get
        End Property
        Private columnfldUD1Label As DataColumn
        Public ReadOnly Property fldUD1LabelColumn() As DataColumn
            Get
                Return Me.columnfldUD1Label
            End Get
        End Property
        Private columnfldUD2Label As DataColumn
        Public ReadOnly Property fldUD2LabelColumn() As DataColumn
            Get
                Return Me.columnfldUD2Label
            End Get
        End Property
        Private columnfldUD3Label As DataColumn
        Public ReadOnly Property fldUD3LabelColumn() As DataColumn
            Get
                Return Me.columnfldUD3Label
            End Get
        End Property
        Private columnfldUD4Label As DataColumn
        Public ReadOnly Property fldUD4LabelColumn() As DataColumn
            Get
                Return Me.columnfldUD4Label
            End Get
        End Property
        Private columnfldRelationshipTypeID As DataColumn
        Public ReadOnly Property fldRelationshipTypeIDColumn() As DataColumn
            Get
                Return Me.columnfldRelationshipTypeID
            End Get
        End Property
        Private columnfldCustom1 As DataColumn
        Public ReadOnly Property fldCustom1Column() As DataColumn
            Get
                Return Me.columnfldCustom1
            End Get
        End Property
        Private columnfldCustom2 As DataColumn
        Public ReadOnly Property fldCustom2Column() As DataColumn
            Get
                Return Me.columnfldCustom2
            End Get
        End Property
        Private columnfldCustom3 As DataColumn
        Public ReadOnly Property fldCustom3Column() As DataColumn
            Get
                Return Me.columnfldCustom3
            End Get
        End Property
        Private columnfldCustom4 As DataColumn
        Public ReadOnly Property fldCustom4Column() As DataColumn
            Get
                Return Me.columnfldCustom4
            End Get
        End Property
        Private columnfldUD5Label As DataColumn
        Public ReadOnly Property fldUD5LabelColumn() As DataColumn
            Get
                Return Me.columnfldUD5Label
            End Get
        End Property
        Private columnfldUD6Label As DataColumn
        Public ReadOnly Property fldUD6LabelColumn() As DataColumn
            Get
                Return Me.columnfldUD6Label
            End Get
        End Property
        Private columnfldUD7Label As DataColumn
        Public ReadOnly Property fldUD7LabelColumn() As DataColumn
            Get
                Return Me.columnfldUD7Label
            End Get
        End Property
        Private columnfldUD8Label As DataColumn
        Public ReadOnly Property fldUD8LabelColumn() As DataColumn
            Get
                Return Me.columnfldUD8Label
            End Get
        End Property
        Private columnfldMainPhone As DataColumn
        Public ReadOnly Property fldMainPhoneColumn() As DataColumn
            Get
                Return Me.columnfldMainPhone
            End Get
        End Property
        Private columnfldMainExtension As DataColumn
        Public ReadOnly Property fldMainExtensionColumn() As DataColumn
            Get
                Return Me.columnfldMainExtension
            End Get
        End Property
        Private columnfldCompanyID As DataColumn
        Public ReadOnly Property fldCompanyIDColumn() As DataColumn
            Get
                Return Me.columnfldCompanyID
            End Get
        End Property
        Private columnfldPrintAs As DataColumn
        Public ReadOnly Property fldPrintAsColumn() As DataColumn
            Get
                Return Me.columnfldPrintAs
            End Get
        End Property
        Private columnfldBillingManagerID As DataColumn
        Public ReadOnly Property fldBillingManagerIDColumn() As DataColumn
            Get
                Return Me.columnfldBillingManagerID
            End Get
        End Property
        Private columnfldAddressLine3 As DataColumn
        Public ReadOnly Property fldAddressLine3Column() As DataColumn
            Get
                Return Me.columnfldAddressLine3
            End Get
        End Property
        Private columnfldRelationshipID As DataColumn
        Public ReadOnly Property fldRelationshipIDColumn() As DataColumn
            Get
                Return Me.columnfldRelationshipID
            End Get
        End Property
        Private columnfldSalesTaxPercentage As DataColumn
        Public ReadOnly Property fldSalesTaxPercentageColumn() As DataColumn
            Get
                Return Me.columnfldSalesTaxPercentage
            End Get
        End Property
        Private columnfldSpouseID As DataColumn
        Public ReadOnly Property fldSpouseIDColumn() As DataColumn
            Get
                Return Me.columnfldSpouseID
            End Get
        End Property
        Private columnfldOccupation As DataColumn
        Public ReadOnly Property fldOccupationColumn() As DataColumn
            Get
                Return Me.columnfldOccupation
            End Get
        End Property
        Private columnfldMaritalStatus As DataColumn
        Public ReadOnly Property fldMaritalStatusColumn() As DataColumn
            Get
                Return Me.columnfldMaritalStatus
            End Get
        End Property
        Private columnfldCustom5 As DataColumn
        Public ReadOnly Property fldCustom5Column() As DataColumn
            Get
                Return Me.columnfldCustom5
            End Get
        End Property
        Private columnfldModifiedDate As DataColumn
        Public ReadOnly Property fldModifiedDateColumn() As DataColumn
            Get
                Return Me.columnfldModifiedDate
            End Get
        End Property
        Private columnfldModifiedBy As DataColumn
        Public ReadOnly Property fldModifiedByColumn() As DataColumn
            Get
                Return Me.columnfldModifiedBy
            End Get
        End Property
        Private columnfldCreatedBy As DataColumn
        Public ReadOnly Property fldCreatedByColumn() As DataColumn
            Get
                Return Me.columnfldCreatedBy
            End Get
        End Property
        Private columnfldCreatedDate As DataColumn
        Public ReadOnly Property fldCreatedDateColumn() As DataColumn
            Get
                Return Me.columnfldCreatedDate
            End Get
        End Property
        Private columnfldBillingContactID As DataColumn
        Public ReadOnly Property fldBillingContactIDColumn() As DataColumn
            Get
                Return Me.columnfldBillingContactID
            End Get
        End Property
        Private columnfldContactTypeID As DataColumn
        Public ReadOnly Property fldContactTypeIDColumn() As DataColumn
            Get
                Return Me.columnfldContactTypeID
            End Get
        End Property
        Private columnfldContactID As DataColumn
        Public ReadOnly Property fldContactIDColumn() As DataColumn
            Get
                Return Me.columnfldContactID
            End Get
        End Property
        Private columnfldState As DataColumn
        Public ReadOnly Property fldStateColumn() As DataColumn
            Get
                Return Me.columnfldState
            End Get
        End Property
        Private columnfldCompanyName As DataColumn
        Public ReadOnly Property fldCompanyNameColumn() As DataColumn
            Get
                Return Me.columnfldCompanyName
            End Get
        End Property
        Private columnfldFirstName As DataColumn
        Public ReadOnly Property fldFirstNameColumn() As DataColumn
            Get
                Return Me.columnfldFirstName
            End Get
        End Property
        Private columnfldLastName As DataColumn
        Public ReadOnly Property fldLastNameColumn() As DataColumn
            Get
                Return Me.columnfldLastName
            End Get
        End Property
        Private columnfldTitle As DataColumn
        Public ReadOnly Property fldTitleColumn() As DataColumn
            Get
                Return Me.columnfldTitle
            End Get
        End Property
        Private columnfldWorkPhone As DataColumn
        Public ReadOnly Property fldWorkPhoneColumn() As DataColumn
            Get
                Return Me.columnfldWorkPhone
            End Get
        End Property
        Private columnfldFaxPhone As DataColumn
        Public ReadOnly Property fldFaxPhoneColumn() As DataColumn
            Get
                Return Me.columnfldFaxPhone
            End Get
        End Property
        Private columnfldWorkExtension As DataColumn
        Public ReadOnly Property fldWorkExtensionColumn() As DataColumn
            Get
                Return Me.columnfldWorkExtension
            End Get
        End Property
        Private columnfldHomePhone As DataColumn
        Public ReadOnly Property fldHomePhoneColumn() As DataColumn
            Get
                Return Me.columnfldHomePhone
            End Get
        End Property
        Private columnfldMobilePhone As DataColumn
        Public ReadOnly Property fldMobilePhoneColumn() As DataColumn
            Get
                Return Me.columnfldMobilePhone
            End Get
        End Property
        Private columnfldExtraPhone1 As DataColumn
        Public ReadOnly Property fldExtraPhone1Column() As DataColumn
            Get
                Return Me.columnfldExtraPhone1
            End Get
        End Property
        Private columnfldExtraPhone1Desc As DataColumn
        Public ReadOnly Property fldExtraPhone1DescColumn() As DataColumn
            Get
                Return Me.columnfldExtraPhone1Desc
            End Get
        End Property
        Private columnfldExtraPhone2 As DataColumn
        Public ReadOnly Property fldExtraPhone2Column() As DataColumn
            Get
                Return Me.columnfldExtraPhone2
            End Get
        End Property
        Private columnfldextraPhone2Desc As DataColumn
        Public ReadOnly Property fldextraPhone2DescColumn() As DataColumn
            Get
                Return Me.columnfldextraPhone2Desc
            End Get
        End Property
        Private columnfldPager As DataColumn
        Public ReadOnly Property fldPagerColumn() As DataColumn
            Get
                Return Me.columnfldPager
            End Get
        End Property
        Private columnfldCustServPhone As DataColumn
        Public ReadOnly Property fldCustServPhoneColumn() As DataColumn
            Get
                Return Me.columnfldCustServPhone
            End Get
        End Property
        Private columnfldSalesPhone As DataColumn
        Public ReadOnly Property fldSalesPhoneColumn() As DataColumn
            Get
                Return Me.columnfldSalesPhone
            End Get
        End Property
        Private columnfldTechSupportPhone As DataColumn
        Public ReadOnly Property fldTechSupportPhoneColumn() As DataColumn
            Get
                Return Me.columnfldTechSupportPhone
            End Get
        End Property
        Private columnfldSocialSecurityNum As DataColumn
        Public ReadOnly Property fldSocialSecurityNumColumn() As DataColumn
            Get
                Return Me.columnfldSocialSecurityNum
            End Get
        End Property
        Private columnfldFEIN As DataColumn
        Public ReadOnly Property fldFEINColumn() As DataColumn
            Get
                Return Me.columnfldFEIN
            End Get
        End Property
        Private columnfldCustomerNumber As DataColumn
        Public ReadOnly Property fldCustomerNumberColumn() As DataColumn
            Get
                Return Me.columnfldCustomerNumber
            End Get
        End Property
        Private columnfldAccountNumber As DataColumn
        Public ReadOnly Property fldAccountNumberColumn() As DataColumn
            Get
                Return Me.columnfldAccountNumber
            End Get
        End Property
        Private columnfldAddressLine1 As DataColumn
        Public ReadOnly Property fldAddressLine1Column() As DataColumn
            Get
                Return Me.columnfldAddressLine1
            End Get
        End Property
        Private columnfldAddressLine2 As DataColumn
        Public ReadOnly Property fldAddressLine2Column() As DataColumn
            Get
                Return Me.columnfldAddressLine2
            End Get
        End Property
        Private columnfldCity As DataColumn
        Public ReadOnly Property fldCityColumn() As DataColumn
            Get
                Return Me.columnfldCity
            End Get
        End Property
        Private columnfldZipCode As DataColumn
        Public ReadOnly Property fldZipCodeColumn() As DataColumn
            Get
                Return Me.columnfldZipCode
            End Get
        End Property
        Private columnfldEmailAddress As DataColumn
        Public ReadOnly Property fldEmailAddressColumn() As DataColumn
            Get
                Return Me.columnfldEmailAddress
            End Get
        End Property
        Friend Sub InitVars()
            Me.columnfldWebAddress = MyBase.Columns("fldWebAddress")
            Me.columnfldNotes = MyBase.Columns("fldNotes")
            Me.columnfldAssignedEmpID = MyBase.Columns("fldAssignedEmpID")
            Me.columnfldFYEnding = MyBase.Columns("fldFYEnding")
            Me.columnfldEntityTypeID = MyBase.Columns("fldEntityTypeID")
            Me.columnfldProfessionID = MyBase.Columns("fldProfessionID")
            Me.columnfldIndustryID = MyBase.Columns("fldIndustryID")
            Me.columnfldProductLine1ID = MyBase.Columns("fldProductLine1ID")
            Me.columnfldProductLine2ID = MyBase.Columns("fldProductLine2ID")
            Me.columnfldProductLine3ID = MyBase.Columns("fldProductLine3ID")
            Me.columnfldPaymentTermID = MyBase.Columns("fldPaymentTermID")
            Me.columnfldEmployeeID = MyBase.Columns("fldEmployeeID")
            Me.columnfldTaxPrepFee = MyBase.Columns("fldTaxPrepFee")
            Me.columnfldDOI = MyBase.Columns("fldDOI")
            Me.columnfldDOB = MyBase.Columns("fldDOB")
            Me.columnfldReferredBy = MyBase.Columns("fldReferredBy")
            Me.columnfldOwnerID = MyBase.Columns("fldOwnerID")
            Me.columnfldReviewEstimates = MyBase.Columns("fldReviewEstimates")
            Me.columnfldStateID = MyBase.Columns("fldStateID")
            Me.columnfldOrganizerLabel = MyBase.Columns("fldOrganizerLabel")
            Me.columnfldPayrollLabel = MyBase.Columns("fldPayrollLabel")
            Me.columnfldSalesTaxReturnLabel = MyBase.Columns("fldSalesTaxReturnLabel")
            Me.columnfldEstimateLabel = MyBase.Columns("fldEstimateLabel")
            Me.columnfldPurchasingInfo = MyBase.Columns("fldPurchasingInfo")
            Me.columnfldSendDemo = MyBase.Columns("fldSendDemo")
            Me.columnfldBringDemo = MyBase.Columns("fldBringDemo")
            Me.columnfldNetworkServices = MyBase.Columns("fldNetworkServices")
            Me.columnfldComputerServices = MyBase.Columns("fldComputerServices")
            Me.columnfldPrinterServices = MyBase.Columns("fldPrinterServices")
            Me.columnfldClientSince = MyBase.Columns("fldClientSince")
            Me.columnfldCountry = MyBase.Columns("fldCountry")
            Me.columnfldIntPhone = MyBase.Columns("fldIntPhone")
            Me.columnfldCurrent = MyBase.Columns("fldCurrent")
            Me.columnfldStateBoardNumber = MyBase.Columns("fldStateBoardNumber")
            Me.columnfldEDDNumber = MyBase.Columns("fldEDDNumber")
            Me.columnfldSalutation = MyBase.Columns("fldSalutation")
            Me.columnfldFormalName = MyBase.Columns("fldFormalName")
            Me.columnfldAccountingLabel = MyBase.Columns("fldAccountingLabel")
            Me.columnfldTaxLabel = MyBase.Columns("fldTaxLabel")
            Me.columnfldPersonalLabel = MyBase.Columns("fldPersonalLabel")
            Me.columnfldMarketingLabel = MyBase.Columns("fldMarketingLabel")
            Me.columnfldUD1Label = MyBase.Columns("fldUD1Label")
            Me.columnfldUD2Label = MyBase.Columns("fldUD2Label")
            Me.columnfldUD3Label = MyBase.Columns("fldUD3Label")
            Me.columnfldUD4Label = MyBase.Columns("fldUD4Label")
            Me.columnfldRelationshipTypeID = MyBase.Columns("fldRelationshipTypeID")
            Me.columnfldCustom1 = MyBase.Columns("fldCustom1")
            Me.columnfldCustom2 = MyBase.Columns("fldCustom2")
            Me.columnfldCustom3 = MyBase.Columns("fldCustom3")
            Me.columnfldCustom4 = MyBase.Columns("fldCustom4")
            Me.columnfldUD5Label = MyBase.Columns("fldUD5Label")
            Me.columnfldUD6Label = MyBase.Columns("fldUD6Label")
            Me.columnfldUD7Label = MyBase.Columns("fldUD7Label")
            Me.columnfldUD8Label = MyBase.Columns("fldUD8Label")
            Me.columnfldMainPhone = MyBase.Columns("fldMainPhone")
            Me.columnfldMainExtension = MyBase.Columns("fldMainExtension")
            Me.columnfldCompanyID = MyBase.Columns("fldCompanyID")
            Me.columnfldPrintAs = MyBase.Columns("fldPrintAs")
            Me.columnfldBillingManagerID = MyBase.Columns("fldBillingManagerID")
            Me.columnfldAddressLine3 = MyBase.Columns("fldAddressLine3")
            Me.columnfldRelationshipID = MyBase.Columns("fldRelationshipID")
            Me.columnfldSalesTaxPercentage = MyBase.Columns("fldSalesTaxPercentage")
            Me.columnfldSpouseID = MyBase.Columns("fldSpouseID")
            Me.columnfldOccupation = MyBase.Columns("fldOccupation")
            Me.columnfldMaritalStatus = MyBase.Columns("fldMaritalStatus")
            Me.columnfldCustom5 = MyBase.Columns("fldCustom5")
            Me.columnfldModifiedDate = MyBase.Columns("fldModifiedDate")
            Me.columnfldModifiedBy = MyBase.Columns("fldModifiedBy")
            Me.columnfldCreatedBy = MyBase.Columns("fldCreatedBy")
            Me.columnfldCreatedDate = MyBase.Columns("fldCreatedDate")
            Me.columnfldBillingContactID = MyBase.Columns("fldBillingContactID")
            Me.columnfldContactTypeID = MyBase.Columns("fldContactTypeID")
            Me.columnfldContactID = MyBase.Columns("fldContactID")
            Me.columnfldState = MyBase.Columns("fldState")
            Me.columnfldCompanyName = MyBase.Columns("fldCompanyName")
            Me.columnfldFirstName = MyBase.Columns("fldFirstName")
            Me.columnfldLastName = MyBase.Columns("fldLastName")
            Me.columnfldTitle = MyBase.Columns("fldTitle")
            Me.columnfldWorkPhone = MyBase.Columns("fldWorkPhone")
            Me.columnfldFaxPhone = MyBase.Columns("fldFaxPhone")
            Me.columnfldWorkExtension = MyBase.Columns("fldWorkExtension")
            Me.columnfldHomePhone = MyBase.Columns("fldHomePhone")
            Me.columnfldMobilePhone = MyBase.Columns("fldMobilePhone")
            Me.columnfldExtraPhone1 = MyBase.Columns("fldExtraPhone1")
            Me.columnfldExtraPhone1Desc = MyBase.Columns("fldExtraPhone1Desc")
            Me.columnfldExtraPhone2 = MyBase.Columns("fldExtraPhone2")
            Me.columnfldextraPhone2Desc = MyBase.Columns("fldextraPhone2Desc")
            Me.columnfldPager = MyBase.Columns("fldPager")
            Me.columnfldCustServPhone = MyBase.Columns("fldCustServPhone")
            Me.columnfldSalesPhone = MyBase.Columns("fldSalesPhone")
            Me.columnfldTechSupportPhone = MyBase.Columns("fldTechSupportPhone")
            Me.columnfldSocialSecurityNum = MyBase.Columns("fldSocialSecurityNum")
            Me.columnfldFEIN = MyBase.Columns("fldFEIN")
            Me.columnfldCustomerNumber = MyBase.Columns("fldCustomerNumber")
            Me.columnfldAccountNumber = MyBase.Columns("fldAccountNumber")
            Me.columnfldAddressLine1 = MyBase.Columns("fldAddressLine1")
            Me.columnfldAddressLine2 = MyBase.Columns("fldAddressLine2")
            Me.columnfldCity = MyBase.Columns("fldCity")
            Me.columnfldZipCode = MyBase.Columns("fldZipCode")
            Me.columnfldEmailAddress = MyBase.Columns("fldEmailAddress")
        End Sub
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        Public Default ReadOnly Property Item(ByVal index As Integer) As tblContactsRow
            Get
                Return CType(Me.Rows(index), tblContactsRow)
            End Get
        End Property
        Public Event tblContactsRowChanging As tblContactsRowChangeEventHandler
        Public Event tblContactsRowChanged As tblContactsRowChangeEventHandler
        Public Event tblContactsRowDeleting As tblContactsRowChangeEventHandler
        Public Event tblContactsRowDeleted As tblContactsRowChangeEventHandler
        Protected Overrides Function CreateInstance() As DataTable
            Return New tblContactsDataTable()
        End Function
    End Class

    Partial Public Class tblContactsRow
    End Class

    Public Delegate Sub tblContactsRowChangeEventHandler(ByVal sender As Object, ByVal e As tblContactsRowChangeEvent)

    Public Class tblContactsRowChangeEvent
        Inherits EventArgs
        Public Sub New(ByVal row As tblContactsRow, ByVal action As DataRowAction)
            Me.Row = row
            Me.Action = action
        End Sub
        Public ReadOnly Property Row As tblContactsRow
        Public ReadOnly Property Action As DataRowAction
    End Class

    Partial Public Class tblEmployeesDataTable
        Inherits TypedTableBase(Of tblEmployeesRow)
        Public Sub New()
            Me.TableName = "tblEmployees"
            Me.InitClass()
        End Sub

        Friend Sub New(ByVal table As DataTable)
            MyBase.New()
            Me.TableName = table.TableName
        End Sub

        Public ReadOnly Property fldEmployeeIDColumn() As DataColumn
            Get
                Return Me.Columns("fldEmployeeID")
            End Get
        End Property
        Private Sub InitClass()
            Dim names As String() = {"fldEmployeeID"}
            Dim types As Type() = {GetType(String)}
            For i = 0 To names.Length - 1
                MyBase.Columns.Add(names(i), types(i))
            Next
            InitVars()
        End Sub
        Friend Sub InitVars()
        End Sub
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        Public Default ReadOnly Property Item(ByVal index As Integer) As tblEmployeesRow
            Get
                Return CType(Me.Rows(index), tblEmployeesRow)
            End Get
        End Property
        Public Event tblEmployeesRowChanging As tblEmployeesRowChangeEventHandler
        Public Event tblEmployeesRowChanged As tblEmployeesRowChangeEventHandler
        Public Event tblEmployeesRowDeleting As tblEmployeesRowChangeEventHandler
        Public Event tblEmployeesRowDeleted As tblEmployeesRowChangeEventHandler
        Protected Overrides Function CreateInstance() As DataTable
            Return New tblEmployeesDataTable()
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New tblEmployeesRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Type
            Return GetType(tblEmployeesRow)
        End Function
        Public Function NewtblEmployeesRow() As tblEmployeesRow
            Return CType(Me.NewRow(), tblEmployeesRow)
        End Function
        Public Sub RemovetblEmployeesRow(ByVal row As tblEmployeesRow)
            Me.Rows.Remove(row)
        End Sub
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent tblEmployeesRowChanged(Me, New tblEmployeesRowChangeEvent(CType(e.Row, tblEmployeesRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent tblEmployeesRowChanging(Me, New tblEmployeesRowChangeEvent(CType(e.Row, tblEmployeesRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent tblEmployeesRowDeleted(Me, New tblEmployeesRowChangeEvent(CType(e.Row, tblEmployeesRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent tblEmployeesRowDeleting(Me, New tblEmployeesRowChangeEvent(CType(e.Row, tblEmployeesRow), e.Action))
        End Sub
    End Class

    Partial Public Class tblEmployeesRow
        Inherits DataRow
        Private tabletblEmployees As tblEmployeesDataTable
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tabletblEmployees = CType(Me.Table, tblEmployeesDataTable)
        End Sub
    End Class

    Public Delegate Sub tblEmployeesRowChangeEventHandler(ByVal sender As Object, ByVal e As tblEmployeesRowChangeEvent)

    Public Class tblEmployeesRowChangeEvent
        Inherits EventArgs
        Public Sub New(ByVal row As tblEmployeesRow, ByVal action As DataRowAction)
            Me.Row = row
            Me.Action = action
        End Sub
        Public ReadOnly Property Row As tblEmployeesRow
        Public ReadOnly Property Action As DataRowAction
    End Class

    Partial Public Class tblFamilyInfoDataTable
        Public Sub New()
            Me.TableName = "tblFamilyInfo"
            Me.InitClass()
        End Sub

        Friend Sub New(ByVal table As DataTable)
            MyBase.New()
            Me.TableName = table.TableName
        End Sub

        Public ReadOnly Property fldContactIDColumn() As DataColumn
            Get
                Return Me.columnfldContactID
            End Get
        End Property
        Public ReadOnly Property fldFamilyStateColumn() As DataColumn
            Get
                Return Me.columnfldFamilyState
            End Get
        End Property
        Public ReadOnly Property fldFamilyInfoIDColumn() As DataColumn
            Get
                Return Me.columnfldFamilyInfoID
            End Get
        End Property
        Public ReadOnly Property fldRelationshipTypeIDColumn() As DataColumn
            Get
                Return Me.columnfldRelationshipTypeID
            End Get
        End Property
        Public ReadOnly Property fldFirstNameColumn() As DataColumn
            Get
                Return Me.columnfldFirstName
            End Get
        End Property
        Public ReadOnly Property fldLastNameColumn() As DataColumn
            Get
                Return Me.columnfldLastName
            End Get
        End Property
        Public ReadOnly Property fldSocialSecurityNumColumn() As DataColumn
            Get
                Return Me.columnfldSocialSecurityNum
            End Get
        End Property
        Public ReadOnly Property fldWorkPhoneColumn() As DataColumn
            Get
                Return Me.columnfldWorkPhone
            End Get
        End Property
        Public ReadOnly Property fldWorkPhoneExtColumn() As DataColumn
            Get
                Return Me.columnfldWorkPhoneExt
            End Get
        End Property
        Public ReadOnly Property fldBirthDateColumn() As DataColumn
            Get
                Return Me.columnfldBirthDate
            End Get
        End Property
        Public ReadOnly Property fldFaxNumberColumn() As DataColumn
            Get
                Return Me.columnfldFaxNumber
            End Get
        End Property
        Public ReadOnly Property fldPagerNumberColumn() As DataColumn
            Get
                Return Me.columnfldPagerNumber
            End Get
        End Property
        Public ReadOnly Property fldMobileNumberColumn() As DataColumn
            Get
                Return Me.columnfldMobileNumber
            End Get
        End Property
        Public ReadOnly Property fldEmailColumn() As DataColumn
            Get
                Return Me.columnfldEmail
            End Get
        End Property
        Public ReadOnly Property fldNotesColumn() As DataColumn
            Get
                Return Me.columnfldNotes
            End Get
        End Property
        Public ReadOnly Property fldProfessionIDColumn() As DataColumn
            Get
                Return Me.columnfldProfessionID
            End Get
        End Property
        Public ReadOnly Property fldFamilyAddressLine1Column() As DataColumn
            Get
                Return Me.columnfldFamilyAddressLine1
            End Get
        End Property
        Public ReadOnly Property fldFamilyAddressLine2Column() As DataColumn
            Get
                Return Me.columnfldFamilyAddressLine2
            End Get
        End Property
        Public ReadOnly Property fldFamilyCityColumn() As DataColumn
            Get
                Return Me.columnfldFamilyCity
            End Get
        End Property
        Public ReadOnly Property fldFamilyZipCodeColumn() As DataColumn
            Get
                Return Me.columnfldFamilyZipCode
            End Get
        End Property
        Public ReadOnly Property fldFamilySalutationColumn() As DataColumn
            Get
                Return Me.columnfldFamilySalutation
            End Get
        End Property
        Public ReadOnly Property fldCustom1Column() As DataColumn
            Get
                Return Me.columnfldCustom1
            End Get
        End Property
        Public ReadOnly Property fldCustom2Column() As DataColumn
            Get
                Return Me.columnfldCustom2
            End Get
        End Property
        Public ReadOnly Property fldCustom3Column() As DataColumn
            Get
                Return Me.columnfldCustom3
            End Get
        End Property
        Public ReadOnly Property fldCustom4Column() As DataColumn
            Get
                Return Me.columnfldCustom4
            End Get
        End Property
        Public ReadOnly Property fldHomePhoneColumn() As DataColumn
            Get
                Return Me.columnfldHomePhone
            End Get
        End Property
        Public ReadOnly Property fldAddressLine3Column() As DataColumn
            Get
                Return Me.columnfldAddressLine3
            End Get
        End Property
        Public ReadOnly Property fldRelationshipIDColumn() As DataColumn
            Get
                Return Me.columnfldRelationshipID
            End Get
        End Property
        Public ReadOnly Property fldCountryColumn() As DataColumn
            Get
                Return Me.columnfldCountry
            End Get
        End Property
        Public ReadOnly Property fldMiddleInitialColumn() As DataColumn
            Get
                Return Me.columnfldMiddleInitial
            End Get
        End Property
        Public ReadOnly Property fldSalutationColumn() As DataColumn
            Get
                Return Me.columnfldSalutation
            End Get
        End Property
        Public ReadOnly Property fldOccupationColumn() As DataColumn
            Get
                Return Me.columnfldOccupation
            End Get
        End Property
        Public ReadOnly Property fldModifiedDateColumn() As DataColumn
            Get
                Return Me.columnfldModifiedDate
            End Get
        End Property
        Public ReadOnly Property fldModifiedByColumn() As DataColumn
            Get
                Return Me.columnfldModifiedBy
            End Get
        End Property
        Private columnValuesArray As DataColumn
        Public ReadOnly Property ValuesArrayColumn() As DataColumn
            Get
                Return Me.columnValuesArray
            End Get
        End Property
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        Public Default ReadOnly Property Item(ByVal index As Integer) As tblFamilyInfoRow
            Get
                Return CType(Me.Rows(index), tblFamilyInfoRow)
            End Get
        End Property
    End Class

    Partial Public Class tblFamilyInfoRow
        Inherits DataRow
        Private tabletblFamilyInfo As tblFamilyInfoDataTable
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tabletblFamilyInfo = CType(Me.Table, tblFamilyInfoDataTable)
        End Sub
    End Class

    Public Delegate Sub tblFamilyInfoRowChangeEventHandler(ByVal sender As Object, ByVal e As tblFamilyInfoRowChangeEvent)

    Public Class tblFamilyInfoRowChangeEvent
        Inherits EventArgs
        Public Sub New(ByVal row As tblFamilyInfoRow, ByVal action As DataRowAction)
            Me.Row = row
            Me.Action = action
        End Sub
        Public ReadOnly Property Row As tblFamilyInfoRow
        Public ReadOnly Property Action As DataRowAction
    End Class

    Partial Public Class tblMyCompanyInfoDataTable
        Inherits TypedTableBase(Of tblMyCompanyInfoRow)
        Public Sub New()
            Me.TableName = "tblMyCompanyInfo"
            Me.InitClass()
        End Sub

        Friend Sub New(ByVal table As DataTable)
            MyBase.New()
            Me.TableName = table.TableName
        End Sub

        Public ReadOnly Property fldCompanyIDColumn() As DataColumn
            Get
                Return Me.Columns("fldCompanyID")
            End Get
        End Property
        Private Sub InitClass()
            Dim names As String() = {"fldCompanyID"}
            Dim types As Type() = {GetType(String)}
            For i = 0 To names.Length - 1
                MyBase.Columns.Add(names(i), types(i))
            Next
            InitVars()
        End Sub
        Friend Sub InitVars()
        End Sub
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        Public Default ReadOnly Property Item(ByVal index As Integer) As tblMyCompanyInfoRow
            Get
                Return CType(Me.Rows(index), tblMyCompanyInfoRow)
            End Get
        End Property
        Public Event tblMyCompanyInfoRowChanging As tblMyCompanyInfoRowChangeEventHandler
        Public Event tblMyCompanyInfoRowChanged As tblMyCompanyInfoRowChangeEventHandler
        Public Event tblMyCompanyInfoRowDeleting As tblMyCompanyInfoRowChangeEventHandler
        Public Event tblMyCompanyInfoRowDeleted As tblMyCompanyInfoRowChangeEventHandler
        Protected Overrides Function CreateInstance() As DataTable
            Return New tblMyCompanyInfoDataTable()
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New tblMyCompanyInfoRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Type
            Return GetType(tblMyCompanyInfoRow)
        End Function
        Public Function NewtblMyCompanyInfoRow() As tblMyCompanyInfoRow
            Return CType(Me.NewRow(), tblMyCompanyInfoRow)
        End Function
        Public Sub RemovetblMyCompanyInfoRow(ByVal row As tblMyCompanyInfoRow)
            Me.Rows.Remove(row)
        End Sub
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent tblMyCompanyInfoRowChanged(Me, New tblMyCompanyInfoRowChangeEvent(CType(e.Row, tblMyCompanyInfoRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent tblMyCompanyInfoRowChanging(Me, New tblMyCompanyInfoRowChangeEvent(CType(e.Row, tblMyCompanyInfoRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent tblMyCompanyInfoRowDeleted(Me, New tblMyCompanyInfoRowChangeEvent(CType(e.Row, tblMyCompanyInfoRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent tblMyCompanyInfoRowDeleting(Me, New tblMyCompanyInfoRowChangeEvent(CType(e.Row, tblMyCompanyInfoRow), e.Action))
        End Sub
    End Class

    Partial Public Class tblMyCompanyInfoRow
        Inherits DataRow
        Private tabletblMyCompanyInfo As tblMyCompanyInfoDataTable
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tabletblMyCompanyInfo = CType(Me.Table, tblMyCompanyInfoDataTable)
        End Sub
    End Class

    Public Delegate Sub tblMyCompanyInfoRowChangeEventHandler(ByVal sender As Object, ByVal e As tblMyCompanyInfoRowChangeEvent)

    Public Class tblMyCompanyInfoRowChangeEvent
        Inherits EventArgs
        Public Sub New(ByVal row As tblMyCompanyInfoRow, ByVal action As DataRowAction)
            Me.Row = row
            Me.Action = action
        End Sub
        Public ReadOnly Property Row As tblMyCompanyInfoRow
        Public ReadOnly Property Action As DataRowAction
    End Class

    Partial Public Class tblNotesDataTable
        Inherits TypedTableBase(Of tblNotesRow)
        Public Sub New()
            Me.TableName = "tblNotes"
            Me.InitClass()
        End Sub

        Friend Sub New(ByVal table As DataTable)
            MyBase.New()
            Me.TableName = table.TableName
        End Sub

        Public ReadOnly Property fldContactIDColumn() As DataColumn
            Get
                Return Me.Columns("fldContactID")
            End Get
        End Property
        Private Sub InitClass()
            Dim names As String() = {"fldContactID"}
            Dim types As Type() = {GetType(String)}
            For i = 0 To names.Length - 1
                MyBase.Columns.Add(names(i), types(i))
            Next
            InitVars()
        End Sub
        Friend Sub InitVars()
        End Sub
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        Public Default ReadOnly Property Item(ByVal index As Integer) As tblNotesRow
            Get
                Return CType(Me.Rows(index), tblNotesRow)
            End Get
        End Property
        Public Event tblNotesRowChanging As tblNotesRowChangeEventHandler
        Public Event tblNotesRowChanged As tblNotesRowChangeEventHandler
        Public Event tblNotesRowDeleting As tblNotesRowChangeEventHandler
        Public Event tblNotesRowDeleted As tblNotesRowChangeEventHandler
        Protected Overrides Function CreateInstance() As DataTable
            Return New tblNotesDataTable()
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New tblNotesRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Type
            Return GetType(tblNotesRow)
        End Function
        Public Function NewtblNotesRow() As tblNotesRow
            Return CType(Me.NewRow(), tblNotesRow)
        End Function
        Public Sub RemovetblNotesRow(ByVal row As tblNotesRow)
            Me.Rows.Remove(row)
        End Sub
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent tblNotesRowChanged(Me, New tblNotesRowChangeEvent(CType(e.Row, tblNotesRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent tblNotesRowChanging(Me, New tblNotesRowChangeEvent(CType(e.Row, tblNotesRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent tblNotesRowDeleted(Me, New tblNotesRowChangeEvent(CType(e.Row, tblNotesRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent tblNotesRowDeleting(Me, New tblNotesRowChangeEvent(CType(e.Row, tblNotesRow), e.Action))
        End Sub
    End Class

    Partial Public Class tblNotesRow
        Inherits DataRow
        Private tabletblNotes As tblNotesDataTable
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tabletblNotes = CType(Me.Table, tblNotesDataTable)
        End Sub
    End Class

    Public Delegate Sub tblNotesRowChangeEventHandler(ByVal sender As Object, ByVal e As tblNotesRowChangeEvent)

    Public Class tblNotesRowChangeEvent
        Inherits EventArgs
        Public Sub New(ByVal row As tblNotesRow, ByVal action As DataRowAction)
            Me.Row = row
            Me.Action = action
        End Sub
        Public ReadOnly Property Row As tblNotesRow
        Public ReadOnly Property Action As DataRowAction
    End Class

    Partial Public Class valTblStatesDataTable
        Public Sub New()
            Me.TableName = "valTblStates"
            Me.InitClass()
        End Sub

        Friend Sub New(ByVal table As DataTable)
            MyBase.New()
            Me.TableName = table.TableName
        End Sub

        Public ReadOnly Property StateIDColumn() As DataColumn
            Get
                Return Me.Columns("StateID")
            End Get
        End Property
        Private Sub InitClass()
            Dim names As String() = {"StateID"}
            Dim types As Type() = {GetType(String)}
            For i = 0 To names.Length - 1
                MyBase.Columns.Add(names(i), types(i))
            Next
            InitVars()
        End Sub
        Friend Sub InitVars()
        End Sub
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        Public Default ReadOnly Property Item(ByVal index As Integer) As valTblStatesRow
            Get
                Return CType(Me.Rows(index), valTblStatesRow)
            End Get
        End Property
        Public Event valTblStatesRowChanging As valTblStatesRowChangeEventHandler
        Public Event valTblStatesRowChanged As valTblStatesRowChangeEventHandler
        Public Event valTblStatesRowDeleting As valTblStatesRowChangeEventHandler
        Public Event valTblStatesRowDeleted As valTblStatesRowChangeEventHandler
        Protected Overrides Function CreateInstance() As DataTable
            Return New valTblStatesDataTable()
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New valTblStatesRow(builder)
        End Function
        Public Function NewvalTblStatesRow() As valTblStatesRow
            Return CType(Me.NewRow(), valTblStatesRow)
        End Function
    End Class

    Partial Public Class valTblStatesRow
        Inherits DataRow
        Private tablevalTblStates As valTblStatesDataTable
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tablevalTblStates = CType(Me.Table, valTblStatesDataTable)
        End Sub
    End Class

    Public Delegate Sub valTblStatesRowChangeEventHandler(ByVal sender As Object, ByVal e As valTblStatesRowChangeEvent)

    Public Class valTblStatesRowChangeEvent
        Inherits EventArgs
        Public Sub New(ByVal row As valTblStatesRow, ByVal action As DataRowAction)
            Me.Row = row
            Me.Action = action
        End Sub
        Public ReadOnly Property Row As valTblStatesRow
        Public ReadOnly Property Action As DataRowAction
    End Class

End Class
