Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.SqlClient
Imports LinqLayer
Imports NodaTime

Partial Public Module ReportGenerator
#Region "Contact Report Generators"

    Public Function LoadFullContactReport(ByVal contactGroupsSQL As String,
                                             ByVal contactTypeSQL As String,
                                             ByVal entityTypeSQL As String,
                                             ByVal contactSQL As String,
                                             ByVal professionSQL As String,
                                             ByVal officeIDsSelectedCount As Integer,
                                             ByVal officeIDs As String,
                                             ByVal contactMonthSelectedIndex As Integer,
                                             ByVal contactSortByText As String,
                                             ByVal filterNotes As Boolean,
                                             ByVal customName As String,
                                             ByVal version As String) As ReportDataHolder
        'set the basic parameter placers
        Dim whereSQL As String = " WHERE C.fldCurrent = 1 "

        'add more params, if any
        whereSQL += contactGroupsSQL
        whereSQL += contactTypeSQL
        whereSQL += entityTypeSQL
        whereSQL += contactSQL
        whereSQL += professionSQL

        If officeIDsSelectedCount > 0 Then
            whereSQL += " and C.fldCompanyID in (" & officeIDs & ")"
        End If

        'If EOM is being used, then EOM logic is appended to the where clause
        whereSQL += getMonthWhere(29, contactMonthSelectedIndex, #1/1/1970#, #1/1/1970#)

        'order by
        Dim orderbySQL As String = "C.fldCompanyName"
        If contactSortByText = "Account Number" Then orderbySQL = "C.fldAccountNumber, " & orderbySQL

        orderbySQL = " ORDER BY " & orderbySQL

        'Attach the master SQL with the parameter, then output the result
        Dim druSQL As String = GetReportSQLScript("FullContactReport.sql") & whereSQL & orderbySQL

        'Fill Data
        Dim ds As New dsFullContactReport
        ScalarConnection.DTable(druSQL, ds.contacts)

        'Decrypt fields
        Decrypt(ds.contacts, {"fldFEIN", "fldStateID", "fldStateBoardNumber", "fldSocialSecurityNum"})

        'Format Fields
        For Each paramRow As DataRow In ds.contacts.Rows
            If Not IsDBNull(paramRow("fldWebAddress")) Then
                Dim webAddress As String = paramRow("fldWebAddress")
                Dim rx As New System.Text.RegularExpressions.Regex("(\w|\W)*#http://") ' Detects incorrect website reported during import
                If rx.IsMatch(webAddress) Then
                    webAddress = webAddress.Substring(0, webAddress.IndexOf("#http://"))
                    paramRow("fldWebAddress") = webAddress
                End If
            End If

            If Not IsDBNull(paramRow("fldEmailAddress")) Then
                Dim emailAddress As String = paramRow("fldEmailAddress")
                If emailAddress.Contains("#") Then
                    paramRow("fldEmailAddress") = emailAddress.Substring(0, emailAddress.IndexOf("#"))
                End If
            End If

            paramRow("fldFEIN") = FormatFEIN(paramRow("fldFEIN"))
            paramRow("fldSocialSecurityNum") = FormatSocialSecNumber(paramRow("fldSocialSecurityNum"), "USA")
            If IsDBNull(paramRow("fldCountry")) OrElse paramRow("fldCountry") = String.Empty Then
                paramRow("fldCountry") = ResolveCountry(nz(paramRow("fldCountry"), String.Empty), paramRow("fldCompanyID"))
            End If
        Next

        'Attach dataset to the main report then pass the dataset to the data holder
        Dim rpt = New rptFullContactReport
        Dim dh As New ReportDataHolder(ds, rpt)

        'Alternate Contact
        Dim altContactSQL As String = GetReportSQLScript("FullContactReportAltSub.sql") & whereSQL & " ORDER BY AC.fldLastName, AC.fldFirstName"
        ScalarConnection.DTable(altContactSQL, ds.altcontacts)

        'Email address fix
        For Each paramRow As dsFullContactReport.altcontactsRow In ds.altcontacts
            If Not IsDBNull(paramRow("fldEmailAddress")) Then
                Dim emailAddress As String = paramRow("fldEmailAddress")
                If emailAddress.Contains("#") Then
                    paramRow("fldEmailAddress") = emailAddress.Substring(0, emailAddress.IndexOf("#"))
                End If
            End If
        Next

        dh.SetSubReportDataSource("rptFullContactReportAltSub.rpt", ds)

        'Dependent
        Dim dependSQL As String = GetReportSQLScript("FullContactReportDepSub.sql") & whereSQL & " ORDER BY F.fldLastName, F.fldFirstName"
        ScalarConnection.DTable(dependSQL, ds.dependents)
        Decrypt(ds.dependents, {"fldSocialSecurityNum"})
        For Each paramRow As DataRow In ds.dependents
            If Not IsDBNull(paramRow("fldEmail")) Then
                Dim emailAddress As String = paramRow("fldEmail")
                If emailAddress.Contains("#") Then
                    paramRow("fldEmail") = emailAddress.Substring(0, emailAddress.IndexOf("#"))
                End If
            End If
            paramRow("fldSocialSecurityNum") = FormatSocialSecNumber(paramRow("fldSocialSecurityNum"), "USA")
        Next
        dh.SetSubReportDataSource("rptFullContactReportDepSub.rpt", ds)

        'relationship
        Dim rShipSQL As String = GetReportSQLScript("FullContactReportRelSub.sql") & whereSQL & " ORDER BY Relation, [Description]"
        ScalarConnection.DTable(rShipSQL, ds.relationships)
        dh.SetSubReportDataSource("rptFullContactReportRelationSub.rpt", ds)

        'Notes
        Dim noteSQL As String = GetReportSQLScript("FullContactReportNoteSub.sql") & whereSQL & " ORDER BY fldNoteDate DESC, fldNoteTime DESC"
        ScalarConnection.DTable(noteSQL, ds.notes)
        dh.SetSubReportDataSource("rptFullContactReportNoteSub.rpt", ds)

        'Params
        Dim mainparam As New CrystalParams(False, True, String.Empty, version)

        Dim conLbl As DataRow = ScalarConnection.DRow("SELECT fldCustom1Label, fldCustom2Label, fldCustom3Label, " +
                                      "fldCustom4Label, fldCustom5Label FROM tblMyCompanyInfo")
        mainparam.AddNew("lblCustom1", If(nz(conLbl(0), String.Empty) = String.Empty, "Custom 1:", conLbl(0) & ":"))
        mainparam.AddNew("lblCustom2", If(nz(conLbl(1), String.Empty) = String.Empty, "Custom 2:", conLbl(1) & ":"))
        mainparam.AddNew("lblCustom3", If(nz(conLbl(2), String.Empty) = String.Empty, "Custom 3:", conLbl(2) & ":"))
        mainparam.AddNew("lblCustom4", If(nz(conLbl(3), String.Empty) = String.Empty, "Custom 4:", conLbl(3) & ":"))
        mainparam.AddNew("lblCustom5", If(nz(conLbl(4), String.Empty) = String.Empty, "Custom 5:", conLbl(4) & ":"))

        mainparam.AddNew("PrintNotes", filterNotes)
        mainparam.AddNew("CustomName", customName)
        dh.SetParams(mainparam)

        'Output dataholder
        Return dh
    End Function

    ''' <summary>
    ''' Builds data and parameters for the report, Address Book.
    ''' </summary>
    Public Function LoadAddressBookReport(ByVal contactGroupsSQL As String,
                                          ByVal contactTypeSelectedCount As Integer,
                                          ByVal contactTypeIDs As String,
                                          ByVal entityTypeSelectedCount As Integer,
                                          ByVal entityTypeIDs As String,
                                          ByVal accountManagerSelectedCount As Integer,
                                          ByVal accountManagerIDs As String,
                                          ByVal contactMonthSelectedIndex As Integer,
                                          ByVal officeIDsSelectedCount As Integer,
                                          ByVal officeIDs As String,
                                          ByVal professionSQL As String,
                                          ByVal contactSortBySelectedIndex As Integer,
                                          ByVal customName As String,
                                          ByVal companyName As String,
                                          ByVal version As String,
                                          ByVal newCompanyName As String,
                                          ByVal contactTypeText As String) As ReportDataHolder

        '*************************************
        'Prepare data
        '*************************************
        'SQL
        Dim sql As String = " SELECT fldCompanyName, fldAddressLine1, fldAddressLine2, fldAddressLine3, fldCity, " _
             & "fldZipCode, fldEmailAddress, fldMainPhone, fldMainExtension, fldWorkPhone, fldWorkExtension, " _
             & "fldHomePhone, fldFaxPhone, fldMobilePhone, [State/Province] AS [StateProvince] FROM tblContacts C " _
             & "LEFT JOIN valTblStates ON StateID = fldState "

        'WHERE clause
        'Pickup all contacts including unspecified as staff may generate for auditing purposes
        sql &= " where C.fldCurrent = 1 and C.fldCompanyName != '(Unspecified)' " & contactGroupsSQL
        If contactTypeSelectedCount > 0 Then sql &= " and fldContactTypeID in (" & contactTypeIDs & ")"
        If entityTypeSelectedCount > 0 Then sql &= " and fldEntityTypeID in (" & entityTypeIDs & ")"
        If accountManagerSelectedCount > 0 Then sql &= " and fldAssignedEmpID in (" & accountManagerIDs & ")"
        If contactMonthSelectedIndex > -1 Then sql &= " and datepart(M, fldFYEnding) = " & (contactMonthSelectedIndex + 1).ToString
        If officeIDsSelectedCount > 0 Then sql &= " and C.fldCompanyID in (" & officeIDs & ")"
        sql &= professionSQL

        'ORDER BY Clause
        sql &= " order by "
        Select Case contactSortBySelectedIndex
            Case 1
                sql &= " fldAccountNumber, fldCompanyName "
            Case 2
                sql &= " fldFirstName, fldLastName, fldCompanyName "
            Case Else
                sql &= " fldCompanyName "
        End Select

        'Fill Data
        Dim addressReportDataSet As New rptContactReport
        ScalarConnection.DTable(sql, addressReportDataSet.contacts)

        'Format Phone, email address, Country
        mergeAddressLinesAndFixEmail(addressReportDataSet)

        '*************************************
        'Prepare parameters and Final Assembly
        '*************************************
        Dim param As New CrystalParams(True, True, companyName, version)

        If officeIDsSelectedCount = 1 Then
            param.ChangeParameter("CompanyName", newCompanyName)
        End If

        param.AddNew("ContactType", contactTypeText)
        param.AddNew("CustomName", customName)

        Dim rpt As New rptAddressBookAccountNumber1
        Dim dataHolder As New ReportDataHolder(addressReportDataSet, rpt)
        dataHolder.SetParams(param)

        Return dataHolder
    End Function

    ''' <summary>
    ''' Load data for Bill To Contacts report
    ''' </summary>
    Public Function LoadBillToContactsReport(ByVal includeAccountNumbers As Boolean, _
                                         ByVal contactSoryBySelectedIndex As Integer, _
                                         ByVal includeContactsWithNoBillingMembers As Boolean, _
                                         ByVal contactsSelectedCount As Integer, _
                                         ByVal contactIDs As String, _
                                         ByVal officeIDsSelectedCount As Integer, _
                                         ByVal officeIDs As String, _
                                         ByVal version As String, _
                                         ByVal customName As String) As ReportDataHolder
        'Master SQL
        Dim sqlMaster As String = GetReportSQLScript("BillToContacts")
        sqlMaster = String.Format(sqlMaster, Convert.ToInt32(includeAccountNumbers))

        'Orderby clause
        Dim sqlOrderBy As String = String.Empty
        If contactSoryBySelectedIndex = 1 Then
            sqlOrderBy &= "order by isnull(nullif( B.fldAccountNumber, '' ), 'zzzzzz' ), B.fldCompanyName, " _
             & "isnull(nullif( C.fldAccountNumber, '' ), 'zzzzzz' ), C.fldCompanyName "

        Else
            sqlOrderBy &= "order by B.fldCompanyName, C.fldCompanyName "
        End If

        'Where clause
        Dim sqlWhere As String = " where C.fldContactID is not null "

        'Do not include those that have no linked contacts (show only contacts with 2 or more link)
        If Not includeContactsWithNoBillingMembers Then sqlWhere &= "and BillingMembers > 1 "

        If contactsSelectedCount > 0 Then sqlWhere &= " and C.fldBillingContactID in (" & contactIDs & ")"
        If officeIDsSelectedCount > 0 Then sqlWhere &= " and C.fldCompanyID in (" & officeIDs & ")"

        'Combine SQL components
        Dim sql As String = sqlMaster & sqlWhere & sqlOrderBy

        'Fill Data
        Dim billToContactsDataSet As New dsBillToContacts
        ScalarConnection.DTable(sql, billToContactsDataSet.BillToContacts)

        'Changes title and footer
        Dim rpt As New rptBillToContacts
        Dim txtHeader As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.Sections("Section1").ReportObjects("txtHeader"), TextObject)
        Dim txtFooter As CrystalDecisions.CrystalReports.Engine.TextObject = CType(rpt.ReportDefinition.Sections("Section5").ReportObjects("txtFooter"), TextObject)
        If includeContactsWithNoBillingMembers Then
            txtHeader.Text = "Bill To Contacts (All Contacts)"
            txtFooter.Text = "Bill To Contacts (All Contacts)"
        Else
            txtHeader.Text = "Bill To Contacts (Billed To Contacts)"
            txtFooter.Text = "Bill To Contacts (Billed To Contacts)"
        End If

        'Parameters
        Dim param As New CrystalParams(False, True, String.Empty, version)

        param.AddNew("CustomName", customName)

        Dim dataHolder As New ReportDataHolder(billToContactsDataSet, rpt)
        dataHolder.SetParams(param)

        Return dataHolder
    End Function

    ''' <summary>
    ''' Creates data and parameters for report, Birthday List
    ''' </summary>
    Public Function LoadBirthdayListReport(ByVal yearOperatorSelectedIndex As Integer,
                                           ByVal yearFilterText As String,
                                           ByVal contactMonthSelectedIndex As Integer,
                                           ByVal officeIDsSelectedCount As Integer,
                                           ByVal officeIDs As String,
                                           ByVal companyName As String,
                                           ByVal version As String,
                                           ByVal newCompanyName As String,
                                           ByVal contactMonthText As String,
                                           ByVal customName As String) As ReportDataHolder

        '******************
        'Prepare Data
        '******************
        'Where clause
        Dim whereClause As String

        ' year
        Select Case yearOperatorSelectedIndex
            Case 0
                whereClause = " and datepart(year, d.fldDOB) < @YearFilter"
            Case 1
                whereClause = " and datepart(year, d.fldDOB) = @YearFilter"
            Case 2
                whereClause = " and datepart(year, d.fldDOB) > @YearFilter"
        End Select

        ' month
        If Not contactMonthSelectedIndex = -1 Then
            whereClause &= " and datepart(month, d.fldDOB) = " & (contactMonthSelectedIndex + 1).ToString
        End If

        'office
        If officeIDsSelectedCount > 0 Then whereClause &= " and d.fldOfficeID in (" & officeIDs & ")"

        'SQL
        'add where clause
        Dim sql As String = String.Format(GetReportSQLScript("sqlBirthdayList"), whereClause)

        'Fill Data
        Dim birthdayReportDataSet As New rptContactReport
        ScalarConnection.DTable(sql, birthdayReportDataSet.contacts, New SqlParameter("@YearFilter", If(yearFilterText, String.Empty)))

        'email format fix
        fixEmail(birthdayReportDataSet)

        '*********************
        'Assembly
        '*********************
        'construct report from data set
        Dim rpt As New rptBirthdayList
        Dim dataHolder As New ReportDataHolder(birthdayReportDataSet, rpt)

        'parameters
        Dim param As New CrystalParams(True, True, companyName, version)

        If officeIDsSelectedCount = 1 Then
            param.ChangeParameter("CompanyName", newCompanyName)
        End If

        param.AddNew("Month", contactMonthText)
        param.AddNew("CustomName", customName)
        dataHolder.SetParams(param)


        'Output
        Return dataHolder
    End Function

    ''' <summary>
    ''' Prepares the data and parameters for report, Hidden Contact report
    ''' </summary>
    ''' <returns>ReportDataHolder</returns>
    Public Function LoadHiddenContactReport(ByVal includeAcctNumbers As Boolean,
                                            ByVal sortBySelectedIndex As Integer,
                                            ByVal contactTypeSelectedCount As Integer,
                                            ByVal contactTypeIDs As String,
                                            ByVal entityTypeSelectedCount As Integer,
                                            ByVal entityTypeIDs As String,
                                            ByVal accountManagerSelectedCount As Integer,
                                            ByVal accountManagerIDs As String,
                                            ByVal officeIDsSelectedCount As Integer,
                                            ByVal officeIDs As String,
                                            ByVal professionSQL As String,
                                            ByVal companyName As String,
                                            ByVal version As String,
                                            ByVal customName As String,
                                            ByVal newCompanyName As String) As ReportDataHolder

        '************************
        ' Prepare data
        '************************
        'where clause
        'declare variable
        Dim sqlWhere As String = String.Empty

        'order by
        Dim sqlOrderby As String = String.Empty

        'master sql
        'Account Number will come together as Account Number - Company Name
        Dim sqlConAccountNumCmpName As String = "declare @IncludeAcctNumber as bit " _
            & "set @IncludeAcctNumber = " & Convert.ToInt32(includeAcctNumbers) & " " _
            & "SELECT case @IncludeAcctNumber when 0 then fldCompanyName " _
            & "else case isnull(fldAccountNumber, '') when '' then fldCompanyName else fldAccountNumber + ' - ' + fldCompanyName end end as fldCompanyName, " _
            & "fldMainPhone, fldMainExtension, " _
            & "fldWorkPhone, fldWorkExtension, fldHomePhone, fldMobilePhone, fldContactTypeID, fldEntityTypeID, " _
            & "fldAssignedEmpID AS AccountManager FROM tblContacts c "

        'set auto-included clause
        sqlWhere = "WHERE fldCurrent != 1 "

        'set order by clause
        sqlOrderby = "order by "
        If sortBySelectedIndex = 1 Then
            sqlOrderby &= "isnull(nullif( C.fldAccountNumber, '' ), 'zzzzzz' ), C.fldCompanyName "
        Else
            sqlOrderby &= "C.fldCompanyName "
        End If

        'add more params, if any
        If contactTypeSelectedCount > 0 Then sqlWhere += " and fldContactTypeID in (" & contactTypeIDs & ")"
        If entityTypeSelectedCount > 0 Then sqlWhere += " and fldEntityTypeID in (" & entityTypeIDs & ")"
        If accountManagerSelectedCount > 0 Then sqlWhere += " and fldAssignedEmpID in (" & accountManagerIDs & ")"
        If officeIDsSelectedCount > 0 Then sqlWhere += " and fldCompanyID in (" & officeIDs & ")"
        sqlWhere += professionSQL

        'combine where and order by clause
        Dim sql As String = sqlConAccountNumCmpName & sqlWhere & sqlOrderby

        'Fill Data
        Dim hiddenContactReportDataSet As New dsFullContactReport
        ScalarConnection.DTable(sql, hiddenContactReportDataSet.contacts)

        '*******************
        'Prepare parameters and assembly
        '*******************
        'Prepare report assembly
        Dim rpt As New rptHiddenContacts
        Dim dataHolder As New ReportDataHolder(hiddenContactReportDataSet, rpt)

        'parameters
        Dim paramMain As New CrystalParams(True, True, companyName, version)

        paramMain.AddNew("CustomName", customName)
        If officeIDsSelectedCount = 1 Then paramMain.ChangeParameter("CompanyName", newCompanyName)

        dataHolder.SetParams(paramMain)

        Return dataHolder
    End Function

    ''' <summary>
    ''' Create data and parameters for Profession Report
    ''' </summary>
    Public Function LoadProfessionReport(ByVal officeIDsSelectedCount As Integer,
                                         ByVal officeIDs As String,
                                         ByVal companyName As String,
                                         ByVal version As String,
                                         ByVal customName As String,
                                         ByVal newCompanyName As String) As ReportDataHolder
        '****************************
        'Prepare Data
        '****************************
        'Master SQL
        Dim sql As String = "SELECT C.fldCompanyName, " &
                            "ISNULL(P.fldProfession, 'Not Specified') AS fldProfession " &
                            "FROM tblContacts C " &
                            "LEFT JOIN valTblProfessions P ON P.fldProfessionID = C.fldProfessionID "

        'Where clause
        If officeIDsSelectedCount > 0 Then sql &= " where C.fldCompanyID in (" & officeIDs & ")"

        'Order by
        sql &= "ORDER BY P.fldProfession, C.fldCompanyName "

        'Fill Data
        Dim professionCountDataSet As New dsProfession
        ScalarConnection.DTable(sql, professionCountDataSet.Profession)

        '*******************
        'Prepare parameters and assembly
        '*******************
        'Report assembly
        Dim rpt As New rptProfession
        Dim dataHolder As New ReportDataHolder(professionCountDataSet, rpt)

        'Parameters
        Dim param As New CrystalParams(True, True, companyName, version)

        param.AddNew("CustomName", customName)
        If officeIDsSelectedCount = 1 Then param.ChangeParameter("CompanyName", newCompanyName)
        dataHolder.SetParams(param)

        Return dataHolder
    End Function

    ''' <summary>
    ''' Prepares the data and parameters for report, Phone Listing
    ''' </summary>
    Public Function LoadPhoneListingReport(ByVal contactGroupsSQL As String,
                                           ByVal contactTypeSelectedCount As Integer,
                                           ByVal contactTypeIDs As String,
                                           ByVal entityTypeSelectedCount As Integer,
                                           ByVal entityTypeIDs As String,
                                           ByVal accountManagerSelectedCount As Integer,
                                           ByVal accountManagerIDs As String,
                                           ByVal contactMonthSelectedIndex As Integer,
                                           ByVal officeIDsSelectedCount As Integer,
                                           ByVal officeIDs As String,
                                           ByVal professionSQL As String,
                                           ByVal sortBySelectedIndex As Integer,
                                           ByVal companyName As String,
                                           ByVal version As String,
                                           ByVal customName As String,
                                           ByVal newCompanyName As String,
                                           ByVal sortByText As String) As ReportDataHolder

        '*******************
        ' Prepare Data
        '*******************
        'Master SQL
        Dim sql As String = "select fldAccountNumber, fldCompanyName, fldFirstName, fldHomePhone, fldLastName, " _
             & "fldMainExtension, fldMainPhone, fldMobilePhone, fldWorkExtension, fldWorkPhone from tblContacts C "

        'WHERE clause
        'Pickup all contacts including unspecified as staff may generate for auditing purposes
        sql &= " where C.fldCurrent = 1 and C.fldCompanyName != '(Unspecified)' " & contactGroupsSQL
        If contactTypeSelectedCount > 0 Then sql &= " and fldContactTypeID in (" & contactTypeIDs & ")"
        If entityTypeSelectedCount > 0 Then sql &= " and fldEntityTypeID in (" & entityTypeIDs & ")"
        If accountManagerSelectedCount > 0 Then sql &= " and fldAssignedEmpID in (" & accountManagerIDs & ")"
        If contactMonthSelectedIndex > -1 Then sql &= " AND DATEPART(M, fldFYEnding) = " & (contactMonthSelectedIndex + 1).ToString
        If officeIDsSelectedCount > 0 Then sql &= " and C.fldCompanyID in (" & officeIDs & ")"
        sql &= professionSQL

        'ORDER BY Clause
        If sortBySelectedIndex = 0 Then
            sql &= " order by fldCompanyName"
        Else
            sql &= " order by fldAccountNumber, fldCompanyName"
        End If

        'Fill Data
        Dim phoneListingDataSet As New rptContactReport
        ScalarConnection.DTable(sql, phoneListingDataSet.contacts)

        '**************************
        ' Prepare assembly and parameters
        '**************************

        'Create a new rptContactReport with data and pass to data holder
        Dim rpt As New rptPhoneListing
        Dim dataHolder As New ReportDataHolder(phoneListingDataSet, rpt)

        'Parameters
        Dim param As New CrystalParams(True, True, companyName, version)

        param.AddNew("CustomName", customName)
        If officeIDsSelectedCount = 1 Then param.ChangeParameter("CompanyName", newCompanyName)
        param.AddNew("Sort", sortByText)

        dataHolder.SetParams(param)

        Return dataHolder
    End Function

    ''' <summary>
    ''' Prepares the data and parameters for report, Contact List
    ''' </summary>
    Public Function LoadContactListReport(ByVal employeeID As Integer,
                                          ByVal contactGroupsSQL As String,
                                          ByVal officeIDsSelectedCount As Integer,
                                          ByVal officeIDs As String,
                                          ByVal contactTypeSelectedCount As Integer,
                                          ByVal contactTypeIDs As String,
                                          ByVal entityTypeSelectedCount As Integer,
                                          ByVal entityTypeIDs As String,
                                          ByVal accountManagerSelectedCount As Integer,
                                          ByVal accountManagerIDs As String,
                                          ByVal billingManagerSelectedCount As Integer,
                                          ByVal billingManagerIDs As String,
                                          ByVal contactMonthSelectedIndex As Integer,
                                          ByVal professionSQL As String,
                                          ByVal grpByAcctMgr As Boolean,
                                          ByVal grpByBillMgr As Boolean,
                                          ByVal sortBySelectedIndex As Integer,
                                          ByVal companyName As String,
                                          ByVal version As String,
                                          ByVal customName As String,
                                          ByVal newCompanyName As String) As ReportDataHolder

        '*********************
        'Prepare Data
        '*********************
        'SQL
        'Added account manager and manager
        Dim sql As String = " select fldAssignedEmpID, isnull(E2.FullName, 'None Assigned') as AccountManager, " _
            & "fldBillingManagerID, isnull(E.FullName, 'None Assigned') as BillingManager, " _
            & " fldAccountNumber, fldCompanyName, fldMainExtension, fldMainPhone from tblContacts C " _
            & "left join tblEmployees E on E.fldEmployeeID = fldBillingManagerID " _
            & "left join tblEmployees E2 on E2.fldEmployeeID = fldAssignedEmpID "

        'WHERE Clause
        'Pickup all contacts including unspecified as staff may generate for auditing purposes
        ' Get all prospects that have been created by this employee, and current active clients
        sql &= " where C.fldCurrent = 1 and C.fldCompanyName != '(Unspecified)' and (c.fldContactTypeID <> 2 or c.fldOwnerID = " & employeeID & ") " & contactGroupsSQL
        If officeIDsSelectedCount > 0 Then sql &= " and C.fldCompanyID in (" & officeIDs & ")"
        If contactTypeSelectedCount > 0 Then sql &= " and fldContactTypeID in (" & contactTypeIDs & ")"
        If entityTypeSelectedCount > 0 Then sql &= " and fldEntityTypeID in (" & entityTypeIDs & ")"
        If accountManagerSelectedCount > 0 Then sql &= " and fldAssignedEmpID in (" & accountManagerIDs & ")"
        If billingManagerSelectedCount > 0 Then sql &= " and fldBillingManagerID in (" & billingManagerIDs & ")"
        If contactMonthSelectedIndex > -1 Then sql &= " AND DATEPART(M, fldFYEnding) = " & (contactMonthSelectedIndex + 1).ToString
        sql &= professionSQL

        'Order By Clause
        Dim orderByClause As String = String.Empty
        orderByClause &= If(grpByAcctMgr, "isnull(fldAssignedEmpID, 0), ", String.Empty)
        orderByClause &= If(grpByBillMgr, "isnull(fldBillingManagerID, 0), ", String.Empty)

        Select Case sortBySelectedIndex
            Case 0
                orderByClause &= "fldCompanyName"
            Case 1
                orderByClause &= "isnull(fldAccountNumber, 9999999)"
            Case Else
                orderByClause = orderByClause.TrimEnd(" "c, ","c)
        End Select

        'Add order by to the SQL if there are criteria
        sql &= If(orderByClause = String.Empty,
                  String.Empty,
                  "order by " & orderByClause)

        'Fill Data
        Dim contactListDataSet As New rptContactReport
        ScalarConnection.DTable(sql, contactListDataSet.contacts)

        '*******************
        ' Prepare assembly and parameter 
        '*******************
        'Create a new rptContactReport with data and pass to data holder
        Dim rpt As New rptContactList
        Dim dataHolder As New ReportDataHolder(contactListDataSet, rpt)

        'Parameters
        Dim param As New CrystalParams(True, True, companyName, version)

        param.AddNew("CustomName", customName)

        If officeIDsSelectedCount = 1 Then param.ChangeParameter("CompanyName", newCompanyName)
        'sortby
        Dim sort As String = If(grpByAcctMgr, "Account Manager, ", String.Empty) & If(grpByBillMgr, "Billing Manager, ", String.Empty)
        Select Case sortBySelectedIndex
            Case 0
                sort &= "Contact"
            Case 1
                sort &= "Account Number"
        End Select
        param.AddNew("Sort", sort)


        param.AddNew("GrpByAcctMgr", grpByAcctMgr)
        param.AddNew("GrpByBillMgr", grpByBillMgr)

        dataHolder.SetParams(param)

        Return dataHolder
    End Function

#End Region
End Module
