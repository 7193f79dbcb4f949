Option Strict Off
Option Explicit On

' Completes the typed DataSet dsFullContactReport: the members its designer fragments use that no fragment declares.
Partial Public Class dsFullContactReport
    Inherits DataSet

    Public ReadOnly Property altcontacts As altcontactsDataTable = New altcontactsDataTable()
    Public ReadOnly Property contacts As contactsDataTable = New contactsDataTable()
    Public ReadOnly Property dependents As dependentsDataTable = New dependentsDataTable()
    Public ReadOnly Property notes As notesDataTable = New notesDataTable()
    Public ReadOnly Property relationships As DataTable = New DataTable("relationships")

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "dsFullContactReport"
        Tables.Add(Me.altcontacts)
        Tables.Add(Me.contacts)
        Tables.Add(Me.dependents)
        Tables.Add(Me.notes)
        Tables.Add(Me.relationships)
    End Sub

    Partial Public Class altcontactsDataTable
        Private columnValuesArray As DataColumn
        Public ReadOnly Property ValuesArrayColumn() As DataColumn
            Get
                Return Me.columnValuesArray
            End Get
        End Property
    End Class

    Partial Public Class altcontactsRow
        Inherits DataRow
        Private tablealtcontacts As altcontactsDataTable
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tablealtcontacts = CType(Me.Table, altcontactsDataTable)
        End Sub
    End Class

    Public Delegate Sub altcontactsRowChangeEventHandler(ByVal sender As Object, ByVal e As altcontactsRowChangeEvent)

    Public Class altcontactsRowChangeEvent
        Inherits EventArgs
        Public Sub New(ByVal row As altcontactsRow, ByVal action As DataRowAction)
            Me.Row = row
            Me.Action = action
        End Sub
        Public ReadOnly Property Row As altcontactsRow
        Public ReadOnly Property Action As DataRowAction
    End Class

    Partial Public Class contactsDataTable
        Public Sub New()
            Me.TableName = "contacts"
            Me.InitClass()
        End Sub

        Private columnfldWorkPhone As DataColumn
        Public ReadOnly Property fldWorkPhoneColumn() As DataColumn
            Get
                Return Me.columnfldWorkPhone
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
        Private columnfldFaxPhone As DataColumn
        Public ReadOnly Property fldFaxPhoneColumn() As DataColumn
            Get
                Return Me.columnfldFaxPhone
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
        Private columnfldIntPhone As DataColumn
        Public ReadOnly Property fldIntPhoneColumn() As DataColumn
            Get
                Return Me.columnfldIntPhone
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
        Private columnfldCustom5 As DataColumn
        Public ReadOnly Property fldCustom5Column() As DataColumn
            Get
                Return Me.columnfldCustom5
            End Get
        End Property
        Private columnfldAccountNumber As DataColumn
        Public ReadOnly Property fldAccountNumberColumn() As DataColumn
            Get
                Return Me.columnfldAccountNumber
            End Get
        End Property
        Private columnfldContactType As DataColumn
        Public ReadOnly Property fldContactTypeColumn() As DataColumn
            Get
                Return Me.columnfldContactType
            End Get
        End Property
        Private columnfldEntityTypeDesc As DataColumn
        Public ReadOnly Property fldEntityTypeDescColumn() As DataColumn
            Get
                Return Me.columnfldEntityTypeDesc
            End Get
        End Property
        Private columnfldProfession As DataColumn
        Public ReadOnly Property fldProfessionColumn() As DataColumn
            Get
                Return Me.columnfldProfession
            End Get
        End Property
        Private columnfldDOI As DataColumn
        Public ReadOnly Property fldDOIColumn() As DataColumn
            Get
                Return Me.columnfldDOI
            End Get
        End Property
        Private columnfldFYEnding As DataColumn
        Public ReadOnly Property fldFYEndingColumn() As DataColumn
            Get
                Return Me.columnfldFYEnding
            End Get
        End Property
        Private columnfldFEIN As DataColumn
        Public ReadOnly Property fldFEINColumn() As DataColumn
            Get
                Return Me.columnfldFEIN
            End Get
        End Property
        Private columnfldStateID As DataColumn
        Public ReadOnly Property fldStateIDColumn() As DataColumn
            Get
                Return Me.columnfldStateID
            End Get
        End Property
        Private columnfldEDDNumber As DataColumn
        Public ReadOnly Property fldEDDNumberColumn() As DataColumn
            Get
                Return Me.columnfldEDDNumber
            End Get
        End Property
        Private columnfldStateBoardNumber As DataColumn
        Public ReadOnly Property fldStateBoardNumberColumn() As DataColumn
            Get
                Return Me.columnfldStateBoardNumber
            End Get
        End Property
        Private columnLastInvoice As DataColumn
        Public ReadOnly Property LastInvoiceColumn() As DataColumn
            Get
                Return Me.columnLastInvoice
            End Get
        End Property
        Private columnTaxRegion As DataColumn
        Public ReadOnly Property TaxRegionColumn() As DataColumn
            Get
                Return Me.columnTaxRegion
            End Get
        End Property
        Private columnfldModifiedDate As DataColumn
        Public ReadOnly Property fldModifiedDateColumn() As DataColumn
            Get
                Return Me.columnfldModifiedDate
            End Get
        End Property
        Private columnModifiedBy As DataColumn
        Public ReadOnly Property ModifiedByColumn() As DataColumn
            Get
                Return Me.columnModifiedBy
            End Get
        End Property
        Private columnfldCreatedDate As DataColumn
        Public ReadOnly Property fldCreatedDateColumn() As DataColumn
            Get
                Return Me.columnfldCreatedDate
            End Get
        End Property
        Private columnCreatedBy As DataColumn
        Public ReadOnly Property CreatedByColumn() As DataColumn
            Get
                Return Me.columnCreatedBy
            End Get
        End Property
        Private columnfldDOB As DataColumn
        Public ReadOnly Property fldDOBColumn() As DataColumn
            Get
                Return Me.columnfldDOB
            End Get
        End Property
        Private columnfldCustomNumber As DataColumn
        Public ReadOnly Property fldCustomNumberColumn() As DataColumn
            Get
                Return Me.columnfldCustomNumber
            End Get
        End Property
        Private columnfldIndustry As DataColumn
        Public ReadOnly Property fldIndustryColumn() As DataColumn
            Get
                Return Me.columnfldIndustry
            End Get
        End Property
        Private columnProductLine1 As DataColumn
        Public ReadOnly Property ProductLine1Column() As DataColumn
            Get
                Return Me.columnProductLine1
            End Get
        End Property
        Private columnProductLine2 As DataColumn
        Public ReadOnly Property ProductLine2Column() As DataColumn
            Get
                Return Me.columnProductLine2
            End Get
        End Property
        Private columnProductLine3 As DataColumn
        Public ReadOnly Property ProductLine3Column() As DataColumn
            Get
                Return Me.columnProductLine3
            End Get
        End Property
        Private columnfldCustServPhone As DataColumn
        Public ReadOnly Property fldCustServPhoneColumn() As DataColumn
            Get
                Return Me.columnfldCustServPhone
            End Get
        End Property
        Private columnfldTechSupportPhone As DataColumn
        Public ReadOnly Property fldTechSupportPhoneColumn() As DataColumn
            Get
                Return Me.columnfldTechSupportPhone
            End Get
        End Property
        Private columnfldExtraPhone2Desc As DataColumn
        Public ReadOnly Property fldExtraPhone2DescColumn() As DataColumn
            Get
                Return Me.columnfldExtraPhone2Desc
            End Get
        End Property
        Private columnfldExtraPhone2 As DataColumn
        Public ReadOnly Property fldExtraPhone2Column() As DataColumn
            Get
                Return Me.columnfldExtraPhone2
            End Get
        End Property
        Private columnfldCompanyName As DataColumn
        Public ReadOnly Property fldCompanyNameColumn() As DataColumn
            Get
                Return Me.columnfldCompanyName
            End Get
        End Property
        Private columnfldPrintAs As DataColumn
        Public ReadOnly Property fldPrintAsColumn() As DataColumn
            Get
                Return Me.columnfldPrintAs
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
        Private columnfldAddressLine3 As DataColumn
        Public ReadOnly Property fldAddressLine3Column() As DataColumn
            Get
                Return Me.columnfldAddressLine3
            End Get
        End Property
        Private columnfldCity As DataColumn
        Public ReadOnly Property fldCityColumn() As DataColumn
            Get
                Return Me.columnfldCity
            End Get
        End Property
        Private columnState As DataColumn
        Public ReadOnly Property StateColumn() As DataColumn
            Get
                Return Me.columnState
            End Get
        End Property
        Private columnfldZipCode As DataColumn
        Public ReadOnly Property fldZipCodeColumn() As DataColumn
            Get
                Return Me.columnfldZipCode
            End Get
        End Property
        Private columnfldCountry As DataColumn
        Public ReadOnly Property fldCountryColumn() As DataColumn
            Get
                Return Me.columnfldCountry
            End Get
        End Property
        Private columnfldSalutation As DataColumn
        Public ReadOnly Property fldSalutationColumn() As DataColumn
            Get
                Return Me.columnfldSalutation
            End Get
        End Property
        Private columnfldEmailAddress As DataColumn
        Public ReadOnly Property fldEmailAddressColumn() As DataColumn
            Get
                Return Me.columnfldEmailAddress
            End Get
        End Property
        Private columnfldContactID As DataColumn
        Public ReadOnly Property fldContactIDColumn() As DataColumn
            Get
                Return Me.columnfldContactID
            End Get
        End Property
        Private columnfldWebAddress As DataColumn
        Public ReadOnly Property fldWebAddressColumn() As DataColumn
            Get
                Return Me.columnfldWebAddress
            End Get
        End Property
        Private columnTwitterPageLink As DataColumn
        Public ReadOnly Property TwitterPageLinkColumn() As DataColumn
            Get
                Return Me.columnTwitterPageLink
            End Get
        End Property
        Private columnFacebookPageLink As DataColumn
        Public ReadOnly Property FacebookPageLinkColumn() As DataColumn
            Get
                Return Me.columnFacebookPageLink
            End Get
        End Property
        Private columnLinkedInPageLink As DataColumn
        Public ReadOnly Property LinkedInPageLinkColumn() As DataColumn
            Get
                Return Me.columnLinkedInPageLink
            End Get
        End Property
        Private columnAccountManager As DataColumn
        Public ReadOnly Property AccountManagerColumn() As DataColumn
            Get
                Return Me.columnAccountManager
            End Get
        End Property
        Private columnBillingManager As DataColumn
        Public ReadOnly Property BillingManagerColumn() As DataColumn
            Get
                Return Me.columnBillingManager
            End Get
        End Property
        Private columnfldReferredBy As DataColumn
        Public ReadOnly Property fldReferredByColumn() As DataColumn
            Get
                Return Me.columnfldReferredBy
            End Get
        End Property
        Private columnfldClientSince As DataColumn
        Public ReadOnly Property fldClientSinceColumn() As DataColumn
            Get
                Return Me.columnfldClientSince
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
        Private columnfldSocialSecurityNum As DataColumn
        Public ReadOnly Property fldSocialSecurityNumColumn() As DataColumn
            Get
                Return Me.columnfldSocialSecurityNum
            End Get
        End Property
        Private columnReferredBy As DataColumn
        Public ReadOnly Property ReferredByColumn() As DataColumn
            Get
                Return Me.columnReferredBy
            End Get
        End Property
        Friend Sub InitVars()
            Me.columnfldWorkPhone = MyBase.Columns("fldWorkPhone")
            Me.columnfldWorkExtension = MyBase.Columns("fldWorkExtension")
            Me.columnfldHomePhone = MyBase.Columns("fldHomePhone")
            Me.columnfldFaxPhone = MyBase.Columns("fldFaxPhone")
            Me.columnfldMobilePhone = MyBase.Columns("fldMobilePhone")
            Me.columnfldExtraPhone1 = MyBase.Columns("fldExtraPhone1")
            Me.columnfldIntPhone = MyBase.Columns("fldIntPhone")
            Me.columnfldCustom1 = MyBase.Columns("fldCustom1")
            Me.columnfldCustom2 = MyBase.Columns("fldCustom2")
            Me.columnfldCustom3 = MyBase.Columns("fldCustom3")
            Me.columnfldCustom4 = MyBase.Columns("fldCustom4")
            Me.columnfldCustom5 = MyBase.Columns("fldCustom5")
            Me.columnfldAccountNumber = MyBase.Columns("fldAccountNumber")
            Me.columnfldContactType = MyBase.Columns("fldContactType")
            Me.columnfldEntityTypeDesc = MyBase.Columns("fldEntityTypeDesc")
            Me.columnfldProfession = MyBase.Columns("fldProfession")
            Me.columnfldDOI = MyBase.Columns("fldDOI")
            Me.columnfldFYEnding = MyBase.Columns("fldFYEnding")
            Me.columnfldFEIN = MyBase.Columns("fldFEIN")
            Me.columnfldStateID = MyBase.Columns("fldStateID")
            Me.columnfldEDDNumber = MyBase.Columns("fldEDDNumber")
            Me.columnfldStateBoardNumber = MyBase.Columns("fldStateBoardNumber")
            Me.columnLastInvoice = MyBase.Columns("LastInvoice")
            Me.columnTaxRegion = MyBase.Columns("TaxRegion")
            Me.columnfldModifiedDate = MyBase.Columns("fldModifiedDate")
            Me.columnModifiedBy = MyBase.Columns("ModifiedBy")
            Me.columnfldCreatedDate = MyBase.Columns("fldCreatedDate")
            Me.columnCreatedBy = MyBase.Columns("CreatedBy")
            Me.columnfldDOB = MyBase.Columns("fldDOB")
            Me.columnfldCustomNumber = MyBase.Columns("fldCustomNumber")
            Me.columnfldIndustry = MyBase.Columns("fldIndustry")
            Me.columnProductLine1 = MyBase.Columns("ProductLine1")
            Me.columnProductLine2 = MyBase.Columns("ProductLine2")
            Me.columnProductLine3 = MyBase.Columns("ProductLine3")
            Me.columnfldCustServPhone = MyBase.Columns("fldCustServPhone")
            Me.columnfldTechSupportPhone = MyBase.Columns("fldTechSupportPhone")
            Me.columnfldExtraPhone2Desc = MyBase.Columns("fldExtraPhone2Desc")
            Me.columnfldExtraPhone2 = MyBase.Columns("fldExtraPhone2")
            Me.columnfldCompanyName = MyBase.Columns("fldCompanyName")
            Me.columnfldPrintAs = MyBase.Columns("fldPrintAs")
            Me.columnfldAddressLine1 = MyBase.Columns("fldAddressLine1")
            Me.columnfldAddressLine2 = MyBase.Columns("fldAddressLine2")
            Me.columnfldAddressLine3 = MyBase.Columns("fldAddressLine3")
            Me.columnfldCity = MyBase.Columns("fldCity")
            Me.columnState = MyBase.Columns("State")
            Me.columnfldZipCode = MyBase.Columns("fldZipCode")
            Me.columnfldCountry = MyBase.Columns("fldCountry")
            Me.columnfldSalutation = MyBase.Columns("fldSalutation")
            Me.columnfldEmailAddress = MyBase.Columns("fldEmailAddress")
            Me.columnfldContactID = MyBase.Columns("fldContactID")
            Me.columnfldWebAddress = MyBase.Columns("fldWebAddress")
            Me.columnTwitterPageLink = MyBase.Columns("TwitterPageLink")
            Me.columnFacebookPageLink = MyBase.Columns("FacebookPageLink")
            Me.columnLinkedInPageLink = MyBase.Columns("LinkedInPageLink")
            Me.columnAccountManager = MyBase.Columns("AccountManager")
            Me.columnBillingManager = MyBase.Columns("BillingManager")
            Me.columnfldReferredBy = MyBase.Columns("fldReferredBy")
            Me.columnfldClientSince = MyBase.Columns("fldClientSince")
            Me.columnfldFirstName = MyBase.Columns("fldFirstName")
            Me.columnfldLastName = MyBase.Columns("fldLastName")
            Me.columnfldTitle = MyBase.Columns("fldTitle")
            Me.columnfldSocialSecurityNum = MyBase.Columns("fldSocialSecurityNum")
            Me.columnReferredBy = MyBase.Columns("ReferredBy")
        End Sub
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        Public Default ReadOnly Property Item(ByVal index As Integer) As contactsRow
            Get
                Return CType(Me.Rows(index), contactsRow)
            End Get
        End Property
        Public Event contactsRowChanging As contactsRowChangeEventHandler
        Public Event contactsRowChanged As contactsRowChangeEventHandler
        Public Event contactsRowDeleting As contactsRowChangeEventHandler
        Public Event contactsRowDeleted As contactsRowChangeEventHandler
        Protected Overrides Function CreateInstance() As DataTable
            Return New contactsDataTable()
        End Function
    End Class

    Partial Public Class contactsRow
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tablecontacts = CType(Me.Table, contactsDataTable)
        End Sub
    End Class

    Public Delegate Sub contactsRowChangeEventHandler(ByVal sender As Object, ByVal e As contactsRowChangeEvent)

    Public Class contactsRowChangeEvent
        Inherits EventArgs
        Public Sub New(ByVal row As contactsRow, ByVal action As DataRowAction)
            Me.Row = row
            Me.Action = action
        End Sub
        Public ReadOnly Property Row As contactsRow
        Public ReadOnly Property Action As DataRowAction
    End Class

    Partial Public Class dependentsDataTable
        Private columnValuesArray As DataColumn
        Public ReadOnly Property ValuesArrayColumn() As DataColumn
            Get
                Return Me.columnValuesArray
            End Get
        End Property
    End Class

    Partial Public Class dependentsRow
        Inherits DataRow
        Private tabledependents As dependentsDataTable
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tabledependents = CType(Me.Table, dependentsDataTable)
        End Sub
    End Class

    Public Delegate Sub dependentsRowChangeEventHandler(ByVal sender As Object, ByVal e As dependentsRowChangeEvent)

    Public Class dependentsRowChangeEvent
        Inherits EventArgs
        Public Sub New(ByVal row As dependentsRow, ByVal action As DataRowAction)
            Me.Row = row
            Me.Action = action
        End Sub
        Public ReadOnly Property Row As dependentsRow
        Public ReadOnly Property Action As DataRowAction
    End Class

    Partial Public Class notesDataTable
        Public ReadOnly Property fldContactIDColumn() As DataColumn
            Get
                Return Me.columnfldContactID
            End Get
        End Property
        Public ReadOnly Property fldNoteDateColumn() As DataColumn
            Get
                Return Me.columnfldNoteDate
            End Get
        End Property
        Public ReadOnly Property fldNoteTimeColumn() As DataColumn
            Get
                Return Me.columnfldNoteTime
            End Get
        End Property
        Public ReadOnly Property fldNoteSubjectColumn() As DataColumn
            Get
                Return Me.columnfldNoteSubject
            End Get
        End Property
        Public ReadOnly Property fldNoteMemoColumn() As DataColumn
            Get
                Return Me.columnfldNoteMemo
            End Get
        End Property
        Public ReadOnly Property fldNoteIDColumn() As DataColumn
            Get
                Return Me.columnfldNoteID
            End Get
        End Property
        Private Sub InitClass()
            Dim names As String() = {"fldContactID", "fldNoteDate", "fldNoteTime", "fldNoteSubject", "fldNoteMemo", "fldNoteID"}
            Dim types As Type() = {GetType(String), GetType(Date), GetType(Date), GetType(String), GetType(String), GetType(String)}
            For i = 0 To names.Length - 1
                MyBase.Columns.Add(names(i), types(i))
            Next
            InitVars()
        End Sub
        Friend Sub InitVars()
            Me.columnfldContactID = MyBase.Columns("fldContactID")
            Me.columnfldNoteDate = MyBase.Columns("fldNoteDate")
            Me.columnfldNoteTime = MyBase.Columns("fldNoteTime")
            Me.columnfldNoteSubject = MyBase.Columns("fldNoteSubject")
            Me.columnfldNoteMemo = MyBase.Columns("fldNoteMemo")
            Me.columnfldNoteID = MyBase.Columns("fldNoteID")
        End Sub
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        Public Default ReadOnly Property Item(ByVal index As Integer) As notesRow
            Get
                Return CType(Me.Rows(index), notesRow)
            End Get
        End Property
        Public Event notesRowChanging As notesRowChangeEventHandler
        Public Event notesRowChanged As notesRowChangeEventHandler
        Public Event notesRowDeleting As notesRowChangeEventHandler
        Public Event notesRowDeleted As notesRowChangeEventHandler
        Protected Overrides Function CreateInstance() As DataTable
            Return New notesDataTable()
        End Function
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New notesRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Type
            Return GetType(notesRow)
        End Function
        Public Function NewnotesRow() As notesRow
            Return CType(Me.NewRow(), notesRow)
        End Function
        Public Sub RemovenotesRow(ByVal row As notesRow)
            Me.Rows.Remove(row)
        End Sub
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent notesRowChanged(Me, New notesRowChangeEvent(CType(e.Row, notesRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent notesRowChanging(Me, New notesRowChangeEvent(CType(e.Row, notesRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent notesRowDeleted(Me, New notesRowChangeEvent(CType(e.Row, notesRow), e.Action))
        End Sub
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent notesRowDeleting(Me, New notesRowChangeEvent(CType(e.Row, notesRow), e.Action))
        End Sub
    End Class

    Partial Public Class notesRow
        Inherits DataRow
        Private tablenotes As notesDataTable
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tablenotes = CType(Me.Table, notesDataTable)
        End Sub
    End Class

    Public Delegate Sub notesRowChangeEventHandler(ByVal sender As Object, ByVal e As notesRowChangeEvent)

    Public Class notesRowChangeEvent
        Inherits EventArgs
        Public Sub New(ByVal row As notesRow, ByVal action As DataRowAction)
            Me.Row = row
            Me.Action = action
        End Sub
        Public ReadOnly Property Row As notesRow
        Public ReadOnly Property Action As DataRowAction
    End Class

End Class
