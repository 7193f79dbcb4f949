Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient
Imports LinqLayer.CustomReports
Imports LinqLayer

Partial Public Module ReportGenerator

    Public Function LoadContactActivityReport(beginDate As Date, endDate As Date, contactSQL As String, projectSQL As String, staffSQL As String, assignedBySQL As String, officeIDsSelectedCount As Integer,
                                              officeIDs As String, contactTypeSelectedCount As Integer, contactTypeIDs As String, activitiesCalls As Boolean, activitiesToDos As Boolean, activitiesProject As Boolean,
                                              activitiesSchedule As Boolean, activitiesTimeCards As Boolean, activitiesAssignments As Boolean, activitiesCompleted As Boolean, activitiesUncompleted As Boolean,
                                              sortByText As String, companyName As String, version As String, newCompanyName As String, contactText As String, projectText As String, staffText As String,
                                              assignedByText As String, printNotes As Boolean, customName As String) As ReportDataHolder

        Dim sql As String = String.Format(GetReportSQLScript("ContactActivityReport.sql"), beginDate.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture), endDate.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture))
        sql = sql & " WHERE c.fldCurrent = 1 "
        sql = sql & contactSQL
        sql = sql & projectSQL
        sql = sql & staffSQL
        sql = sql & assignedBySQL

        If officeIDsSelectedCount > 0 Then
            sql = sql & " and C.fldCompanyID in (" & officeIDs & ")"
        End If

        If contactTypeSelectedCount > 0 Then
            sql = sql & " and fldContactTypeID in (" & contactTypeIDs & ")"
        End If

        sql = sql & getActivitiesWhere(activitiesCalls, activitiesToDos, activitiesProject, activitiesSchedule, activitiesTimeCards, activitiesAssignments, activitiesCompleted, activitiesUncompleted)

        sql = sql & " ORDER BY "

        Select Case sortByText
            Case "Date"
                sql += " a.Date, a.Time "

            Case "Activity"
                sql += " Activity "

            Case "Assigned By"
                sql += " AssignedBy "

            Case "Project"
                sql += " Project "

            Case "Staff"
                sql += " Staff "

            Case "Type"
                sql += " Type "

        End Select

        Dim table As New rptContactActivity
        LinqLayer.ScalarConnection.DTable(sql, table.contactActivity)

        Dim params As New CrystalParams(True, True, companyName, version)
        If officeIDsSelectedCount = 1 Then
            params.ChangeParameter("CompanyName", newCompanyName)
        End If
        params.AddNew("Contact", contactText)
        params.AddNew("SortBy", sortByText)
        params.AddNew("Project", projectText)
        params.AddNew("Staff", staffText)
        params.AddNew("AssignedBy", assignedByText)
        params.AddNew("BeginDate", beginDate)
        params.AddNew("EndDate", endDate)
        params.AddNew("PrintNotes", printNotes)
        params.AddNew("CustomName", customName)

        Dim ContactActivity As New rptContactActivityReport

        Dim rpt As New ReportDataHolder(table, ContactActivity)
        rpt.SetParams(params)

        Return rpt
    End Function

    Public Function LoadRolodexReport(contactGroupSQL As String, contactTypeSQL As String, entityTypeSQL As String, accountManagerSQL As String, contactSQL As String, professionSQL As String,
                                      contactMonthSelectedIndex As Integer, officeIDsSelectedCount As Integer, officeIDs As String, rolodexSizeSelectedItem As String, customName As String) As ReportDataHolder

        Dim sql As String = "SELECT fldContactID, fldCompanyName, C.fldAddressLine1, C.fldAddressLine2, C.fldCity, fldZipCode,C.fldEmailAddress, C.fldFirstName, C.fldLastName, fldMainPhone, " &
                            "fldMainExtension, C.fldWorkPhone, fldWorkExtension, C.fldHomePhone, fldFaxPhone, C.fldMobilePhone, SensitiveInfo.value('(/SensitiveInfo/FEIN)[1]', 'nvarchar(max)') as fldFEIN, SensitiveInfo.value('(/SensitiveInfo/SocialSecurityNum)[1]', 'nvarchar(max)') as fldSocialSecurityNum, S.[State/Province] AS [StateProvince], SensitiveInfo.value('(/SensitiveInfo/StateID)[1]', 'nvarchar(max)') as fldStateID, fldEDDNumber, ET.fldEntityType " &
                            "FROM tblContacts C " &
                            "LEFT JOIN valTblStates S ON S.StateID = C.fldState " &
                            "LEFT JOIN valTblEntityTypes ET ON ET.fldEntityTypeID = C.fldEntityTypeID " &
                            "LEFT JOIN ContactInformation on ContactID = fldContactID "

        sql = sql & " WHERE C.fldCurrent = 1 "
        sql = sql & contactGroupSQL
        sql = sql & contactTypeSQL
        sql = sql & entityTypeSQL
        sql = sql & accountManagerSQL
        sql = sql & contactSQL
        sql = sql & professionSQL

        If contactMonthSelectedIndex > -1 Then
            sql = sql & " AND DATEPART(M, C.fldFYEnding) = " & (contactMonthSelectedIndex + 1).ToString
        End If

        If officeIDsSelectedCount > 0 Then
            sql = sql & " and C.fldCompanyID in (" & officeIDs & ")"
        End If

        Dim table As New rptContactReport

        LinqLayer.ScalarConnection.DTable(sql, table.contacts)
        Decrypt(table.contacts, "fldFEIN", "fldStateID", "fldSocialSecurityNum")

        For Each row In table.contacts.Rows
            row("fldFEIN") = FormatFEIN(row("fldFEIN"))
            row("fldSocialSecurityNum") = FormatSocialSecNumber(CStr(row("fldSocialSecurityNum")), "USA")
        Next


        Dim dsRolodexBigAltContact As New dsRolodexBigAltContactSubReport
        Dim dsRolodexBigDependent As New dsRolodexBigDependentsSubReport

        Dim rolodex As ReportClass
        If rolodexSizeSelectedItem = "Small (2 1/4 X 4) Avery 67620" Then
            rolodex = New rptRolodexSmall
        Else
            rolodex = New rptRolodexBig

            sql = "SELECT fldContactID, fldFirstName, fldLastName, fldTitle, fldWorkPhone, fldWorkExt FROM tblAltContacts"

            LinqLayer.ScalarConnection.DTable(sql, dsRolodexBigAltContact.tblAltContacts)

            sql = "SELECT fldContactID, fldFirstName, fldLastName, FR.fldFamilyRelationDesc, fldHomePhone FROM tblFamilyInfo FI" & _
                  " LEFT JOIN valTblFamilyRelationships FR ON FR.fldFamilyRelationID = FI.fldRelationshipTypeID"

            LinqLayer.ScalarConnection.DTable(sql, dsRolodexBigDependent.tblFamilyInfo)

            fixEmail(table)

        End If

        Dim params As New CrystalParams(False, False, String.Empty, String.Empty)
        params.AddNew("CustomName", customName)

        Dim rpt As New ReportDataHolder(table, rolodex)
        If rolodexSizeSelectedItem <> "Small (2 1/4 X 4) Avery 67620" Then
            rpt.SetSubReportDataSource("rptDependentsSubReport.rpt", dsRolodexBigDependent)
            rpt.SetSubReportDataSource("rptAltContactSubReport.rpt", dsRolodexBigAltContact)
        End If

        rpt.SetParams(params)

        Return rpt
    End Function

    Public Function LoadCustomFieldReport(customFields As List(Of LinqLayer.CustomReports.ContactField), employeeID As Integer, flpCustomFiltersSQL As String, pageOrientationSelectedIndex As Integer,
                                          companyName As String, version As String, officeIDsSelectedCount As Integer, newCompanyName As String, customName As String) As ReportDataHolder
        Dim sql As String = "select distinct "


        If customFields.Count < 1 Then
            Return Nothing
        End If

        Dim groupByText As String = String.Empty

        'NOTE: ADDED: c.fldContactID for Contact Form report
        'ADDED Company for Company Portal ability to go to individual record

        For Each fld As ContactField In customFields
            sql &= fld.SqlField & " as [" & fld.ColumnName & "],"
            If fld.Name <> "FYE" Then
                groupByText &= fld.ColumnName & ","
            Else
                sql &= String.Format("DATEPART(mm, {0}) as FYEMonth, DATEPART(dd, {0}) as FYEDay,", fld.SqlField)
                groupByText &= "FYEMonth, FYEDay,"
            End If
        Next

        sql &= "c.fldContactID, c.fldCompanyID from tblContacts c " &
               "left join ContactInformation i on i.ContactID = c.fldContactID " &
               "left join valTblStates s on s.StateID = c.fldState " &
               "left join tblEmployees a on a.fldEmployeeID = c.fldAssignedEmpID " &
               "left join tblEmployees b on b.fldEmployeeID = c.fldBillingManagerID " &
               "left join tblContacts r on r.fldContactID = c.fldReferredBy " &
               "left join valTblContactTypes ct on ct.fldContactTypeID = c.fldContactTypeID " &
               "left join valTblEntityTypes et on et.fldEntityTypeID = c.fldEntityTypeID " &
               "left join valTblProfessions p on p.fldProfessionID = c.fldProfessionID " &
               "left join tblEmployees cb on cb.fldEmployeeID = c.fldCreatedBy " &
               "left join tblEmployees mb on mb.fldEmployeeID = c.fldModifiedBy " &
               "left join valTblIndustry y on y.fldIndustryID = c.fldIndustryID " &
               "left join valTblProductLines p1 on p1.fldProductLineID = c.fldProductLine1ID " &
               "left join valTblProductLines p2 on p2.fldProductLineID = c.fldProductLine2ID " &
               "left join valTblProductLines p3 on p3.fldProductLineID = c.fldProductLine3ID"

        sql &= " where c.fldCurrent = 1 and ( c.fldContactTypeID <> 2 or c.fldOwnerID = " & employeeID & ")"
        sql &= flpCustomFiltersSQL

        If groupByText <> String.Empty Then
            sql &= " order by " & groupByText.Substring(0, groupByText.Length - 1)
        End If

        Dim table As New dsCustomField

        LinqLayer.ScalarConnection.DTable(sql, table.contacts)

        Decrypt(table.contacts, "fldFEIN", "fldSocialSecurityNum", "fldStateID", "fldStateBoardNumber")

        For Each drw As DataRow In table.contacts.Rows
            drw("fldFEIN") = FormatFEIN(drw("fldFEIN"))
            drw("fldSocialSecurityNum") = FormatSocialSecNumber(drw("fldSocialSecurityNum"), "USA")

            If drw.Table.Columns.Contains("fldCountry") Then
                If IsDBNull(drw.Item("fldCountry")) OrElse drw.Item("fldCountry") = String.Empty Then
                    drw.Item("fldCountry") = ResolveCountry(nz(drw.Item("fldCountry"), String.Empty), drw.Item("fldCompanyID"))
                End If
            End If
        Next

        Dim maxWidth As New List(Of Double)

        For Each fld As ContactField In customFields
            If Not fld.Resizable OrElse table.contacts.Rows.Count = 0 Then
                maxWidth.Add(0)
            Else
                maxWidth.Add(CDbl(table.contacts.Rows.Cast(Of DataRow).Max(Function(x) x(fld.ColumnName).ToString.Length)))
            End If
        Next

        Dim rpt As New ReportDataHolder(table, New rptCustomField)

        Dim totalWidth As Integer = If(pageOrientationSelectedIndex = 1, 14400, 10800)
        Dim leftoverWidth As Integer = totalWidth - customFields.Sum(Function(x) x.MinWidth) - (120 * (customFields.Count - 1))
        Dim posX As Integer = 0

        For i = 0 To customFields.Count - 1
            Dim fld As ContactField = customFields(i)
            Dim width As Integer = 0
            If Not fld.Resizable OrElse maxWidth.Sum(Function(w) w) = 0 Then
                width = fld.MinWidth
            Else
                width = CInt(fld.MinWidth + (maxWidth(i) / maxWidth.Where(Function(w) w > 0).Sum() * leftoverWidth))
                If width < fld.MinWidth Then width = fld.MinWidth
            End If
            ReportTools.Elements(rpt.Report, "." & fld.CssClass).Pos(posX).Width(width).Suppress(False).Filter(".label").Text(fld.Name)
            posX += width + 120
        Next


        Dim usedWidth As Integer = totalWidth - (120 * (customFields.Count - 1))
        Dim reportsLeftoverWidth As Integer = usedWidth - ReportTools.Elements(rpt.Report, ".label:visible").Sum(Function(c) c.Width)
        If reportsLeftoverWidth <> 0 Then
            For i = customFields.Count - 1 To 0 Step -1
                If customFields(i).Resizable Then
                    Dim query As ReportTools.crQuery = ReportTools.Elements(rpt.Report, "." & customFields(i).CssClass)
                    If query.Count > 0 AndAlso query(0).Width + reportsLeftoverWidth >= customFields(i).MinWidth Then
                        query.Width("+=" & reportsLeftoverWidth)
                        Exit For
                    End If
                End If
            Next
        End If

        Dim params As New CrystalParams(True, True, companyName, version)
        If officeIDsSelectedCount = 1 Then
            params.ChangeParameter("CompanyName", newCompanyName)
        End If
        params.AddNew("CustomName", customName)

        rpt.SetParams(params)

        If pageOrientationSelectedIndex = 1 Then

            ReportTools.OrientPage(rpt.Report, PaperOrientation.Landscape)
            ReportTools.Elements(rpt.Report, ".full").Grow(3600)
            ReportTools.Elements(rpt.Report, ".right").Move(3600)

        Else
            ReportTools.OrientPage(rpt.Report, PaperOrientation.Portrait)
        End If

        Return rpt

    End Function

    Public Function LoadPortalContactsReport(includeAcctNumbers As Boolean, contactGroupSQL As String, sortBySelectedIndex As Integer, unsyncedOnly As Boolean,
                                        contactTypeSelectedCount As Integer, contactTypeIDs As String, entityTypeSelectedCount As Integer, entityTypeIDs As String,
                                        accountManagerSelectedCount As Integer, accountManagerIDs As String, billingManagerSelectedCount As Integer, billingManagerIDs As String,
                                        officeIDsSelectedCount As Integer, officeIDs As String, companyName As String, version As String, customName As String,
                                        newCompanyName As String) As ReportDataHolder

        Dim filterWhere As String = String.Empty
        Dim orderByBy As String = String.Empty

        Dim sql As String = "declare @IncludeAcctNumber as bit " &
                            "set @IncludeAcctNumber = " & Convert.ToInt32(includeAcctNumbers) & " " &
                            "SELECT case @IncludeAcctNumber when 0 then C.fldCompanyName else case isnull(C.fldAccountNumber, '') when '' then C.fldCompanyName else C.fldAccountNumber + ' - ' + C.fldCompanyName end end as fldCompanyName, C.fldEmailAddress, c.fldFirstName, c.fldLastName " &
                            "from tblContacts C " &
                            "inner join ContactInformation ci on C.fldContactID = ci.ContactID "


        filterWhere = "WHERE C.fldCurrent = 1 " & contactGroupSQL
        orderByBy = "order by "

        If sortBySelectedIndex = 1 Then
            orderByBy &= "isnull(nullif( C.fldAccountNumber, '' ), 'zzzzzz' ), C.fldCompanyName "
        Else
            orderByBy &= "C.fldCompanyName "
        End If

        If unsyncedOnly Then
            filterWhere &= " and ISNULL(ci.PortalUserID, 0) = 0 "
        Else
            filterWhere &= " and ISNULL(ci.PortalUserID, 0) <> 0 "
        End If

        If contactTypeSelectedCount > 0 Then
            filterWhere &= " and fldContactTypeID in (" & contactTypeIDs & ") "
        End If

        If entityTypeSelectedCount > 0 Then
            filterWhere &= " and fldEntityTypeID in (" & entityTypeIDs & ") "
        End If

        If accountManagerSelectedCount > 0 Then
            filterWhere &= " and fldAssignedEmpID in (" & accountManagerIDs & ") "
        End If

        If billingManagerSelectedCount > 0 Then
            filterWhere &= "and fldBillingManagerID in (" & billingManagerIDs & ") "
        End If

        If officeIDsSelectedCount > 0 Then
            filterWhere &= " and fldCompanyID in (" & officeIDs & ") "
        End If

        sql &= filterWhere & orderByBy

        Dim table As New dsFullContactReport()

        LinqLayer.ScalarConnection.DTable(sql, table.contacts)

        Dim rpt As New ReportDataHolder(table, New rptPortalContacts)

        Dim params As New CrystalParams(True, True, companyName, version)
        params.AddNew("CustomName", customName)
        If officeIDsSelectedCount = 1 Then
            params.ChangeParameter("CompanyName", newCompanyName)
        End If

        rpt.SetParams(params)

        Return rpt

    End Function

    Public Function LoadCustomFieldCompanyListingReport(custom1SelectedCount As Integer, custom1Values As String, custom2SelectedCount As Integer, custom2Values As String, custom5SelectedCount As Integer, custom5Values As String,
                                                        custom3Text As String, custom4Text As String, companyName As String, version As String, customName As String, custom1Label As String, custom2Label As String,
                                                        custom3Label As String, custom4Label As String, custom5Label As String) As ReportDataHolder

        Dim sql As String = "SELECT fldCompanyName, fldMainPhone, fldCustom1, fldCustom2, fldCustom3, fldCustom4, fldcustom5 " &
        "FROM tblContacts WHERE fldCurrent = 1"

        Dim sqlParameters As New List(Of SqlParameter)

        If custom1SelectedCount > 0 Then
            sql = sql & " AND fldCustom1 IN (" & custom1Values & ")"
        End If

        If custom2SelectedCount > 0 Then
            sql = sql & " AND fldCustom2 IN (" & custom2Values & ")"
        End If

        If custom5SelectedCount > 0 Then
            sql = sql & " AND fldCustom5 IN (" & custom5Values & ")"
        End If

        If custom3Text <> String.Empty Then
            sql = sql & " AND fldCustom3 = @custom3 "
            sqlParameters.Add(New SqlParameter("@custom3", custom3Text))
        End If

        If custom4Text <> String.Empty Then
            sql = sql & " AND fldCustom4 = @custom4 "
            sqlParameters.Add(New SqlParameter("@custom4", custom4Text))
        End If

        sql = sql & " ORDER BY fldCompanyName"

        Dim table As New rptContactReport

        LinqLayer.ScalarConnection.DTable(sql, table.contacts, sqlParameters.ToArray())

        formatCompanyName(table)

        Dim rpt As New ReportDataHolder(table, New rptCustomFieldReportsCompanyListing)

        Dim params As New CrystalParams(True, True, companyName, version)
        params.AddNew("CustomName", customName)
        params.AddNew("CustomLabel1", custom1Label)
        params.AddNew("CustomLabel2", custom2Label)
        params.AddNew("CustomLabel3", custom3Label)
        params.AddNew("CustomLabel4", custom4Label)
        params.AddNew("CustomLabel5", custom5Label)

        rpt.SetParams(params)

        Return rpt
    End Function

    Public Function LoadCustomFieldPercentageReport(companyName As String, version As String, customName As String, customFieldName As String, levelOfDetail As String) As ReportDataHolder

        Dim sql As String = "SELECT C.fldCompanyName AS [fldCompanyName], " &
                            "C.fldCustom1 AS [fldCustom1], " &
                            "C.fldCustom2 AS [fldCustom2], " &
                            "C.fldcustom5 AS [fldCustom5], " &
                            "C1.Custom1Count AS [fldContactTypeID], " &
                            "C2.Custom2Count AS [fldEntityTypeID], " &
                            "C5.Custom5Count AS [fldProfessionID] " &
                            "FROM tblContacts C " &
                            "LEFT JOIN ( SELECT fldCustom1, COUNT(fldCustom1) AS [Custom1Count] FROM tblContacts WHERE fldCurrent = 1 group BY fldCustom1 " &
                            ") C1 ON C1.fldCustom1 = C.fldCustom1 " &
                            "LEFT JOIN ( SELECT fldCustom2, COUNT(fldCustom2) AS [Custom2Count] FROM tblContacts WHERE fldCurrent = 1 group BY fldCustom2 " &
                            ") C2 ON C2.fldCustom2 = C.fldCustom2 " &
                            "LEFT JOIN ( SELECT fldCustom5, COUNT(fldCustom5) AS [Custom5Count] FROM tblContacts WHERE fldCurrent = 1 group BY fldCustom5 " &
                            ") C5 ON C5.fldCustom5 = C.fldCustom5 " &
                            "WHERE C.fldCurrent = 1 AND C.[" & Replace(customFieldName, "]", "]]") & "] is not null "

        Dim table As New rptContactReport

        LinqLayer.ScalarConnection.DTable(sql, table.contacts)

        Dim totalInt As Integer = table.Tables("contacts").Rows.Count

        formatCompanyName(table)

        Dim rpt As New ReportDataHolder(table, New rptCustomFieldReportsPercentage)

        Dim params As New CrystalParams(True, True, companyName, version)
        params.AddNew("CustomName", customName)
        params.AddNew("CustomField", customFieldName)
        params.AddNew("LevelofDetail", levelOfDetail)
        params.AddNew("Total", totalInt)

        rpt.SetParams(params)

        Return rpt
    End Function

End Module
