' Builds two Crystal report holders from SQL script text, typed datasets and report parameters: a
' full report for one contact and a due-date detail report for projects. Each loader appends a
' WHERE fragment to the script text loaded by GetReportSQLScript, then loads the result into a
' typed dataset table through ScalarConnection.DTable. It cleans values in place and binds the
' dataset to a new report through ReportDataHolder. Subreport sources and parameters are attached
' to that holder before it is returned. The contact report fills each child table before binding
' the subreport that reads it, and the due-date report also reorders and resizes columns on the
' report object.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports Declarations

Partial Public Module ReportGenerator

#Region "Misc constants"

#End Region

    ''' <summary>
    ''' Fills the contact, alternate-contact, dependent, relationship and note tables of one
    ''' dsFullContactReport, all filtered by the same contact ID, and returns them bound to
    ''' rptFullContactReport.
    ''' </summary>
    Public Function LoadCurrentContactReport(contactID As Integer, version As String) As ReportDataHolder
        ' The one clause is shared by the main query and all four child queries; each child query
        ' adds its own ORDER BY after it.
        Dim sqlWhereClause As String = "where c.fldContactID = " & contactID
        Dim sql As String = GetReportSQLScript("FullContactReport.sql") & sqlWhereClause

        Dim ds As New dsFullContactReport()
        ScalarConnection.DTable(sql, ds.contacts)
        ' The sensitive columns are decrypted before the loop below, so the formatting calls
        ' receive plain values.
        Decrypt(ds.contacts, {"fldFEIN", "fldStateID", "fldStateBoardNumber", "fldSocialSecurityNum"})

        For Each row As DataRow In ds.contacts.Rows
            If Not IsDBNull(row("fldWebAddress")) Then
                Dim webAddress As String = CStr(row("fldWebAddress"))
                Dim webAddressRegex As New Regex("(\w|\W)*#http://")
                If webAddressRegex.IsMatch(webAddress) Then
                    webAddress = webAddress.Substring(0, webAddress.IndexOf("#http://"))
                    row("fldWebAddress") = webAddress
                End If
            End If

            If Not IsDBNull(row("fldEmailAddress")) Then
                Dim emailAddress As String = CStr(row("fldEmailAddress"))
                ' Everything from the first "#" on is dropped, e.g. "a#b#c" becomes "a"; an
                ' address with no "#" is left unchanged.
                If emailAddress.Contains("#") Then
                    row("fldEmailAddress") = emailAddress.Substring(0, emailAddress.IndexOf("#"))
                End If
            End If

            ' Unlike the other columns, FEIN is passed to FormatFEIN without a DBNull check, so
            ' that function receives null values as they are.
            row("fldFEIN") = FormatFEIN(row("fldFEIN"))
            If Not IsDBNull(row("fldSocialSecurityNum")) Then
                row("fldSocialSecurityNum") = FormatSocialSecNumber(CStr(row("fldSocialSecurityNum")), "USA")
            End If
        Next

        Dim report As New rptFullContactReport()
        ' The holder is created before the child tables are loaded; each SetSubReportDataSource
        ' call below comes after its table has been filled and cleaned.
        Dim holder As New ReportDataHolder(ds, report)

        ' Alternate contacts get the same "#" trimming of e-mail addresses as the main row, but no
        ' decryption or SSN formatting.
        ScalarConnection.DTable(GetReportSQLScript("FullContactReportAltSub.sql") & sqlWhereClause & " ORDER BY AC.fldLastName, AC.fldFirstName", ds.altcontacts)
        For Each row As DataRow In ds.altcontacts
            If Not IsDBNull(row("fldEmailAddress")) Then
                Dim emailAddress As String = CStr(row("fldEmailAddress"))
                If emailAddress.Contains("#") Then
                    row("fldEmailAddress") = emailAddress.Substring(0, emailAddress.IndexOf("#"))
                End If
            End If
        Next
        ' The whole dataset is passed, not just the altcontacts table, so the subreport can reach
        ' whichever table it reads.
        holder.SetSubReportDataSource("rptFullContactReportAltSub.rpt", ds)

        ScalarConnection.DTable(GetReportSQLScript("FullContactReportDepSub.sql") & sqlWhereClause & " ORDER BY F.fldLastName, F.fldFirstName", ds.dependents)
        ' Dependents have their SSN decrypted and then formatted as a USA number, the same steps
        ' the main contact row goes through.
        Decrypt(ds.dependents, {"fldSocialSecurityNum"})
        For Each row As DataRow In ds.dependents
            ' The dependents table names its e-mail column fldEmail, not fldEmailAddress as in the
            ' other two tables.
            If Not IsDBNull(row("fldEmail")) Then
                Dim emailAddress As String = CStr(row("fldEmail"))
                If emailAddress.Contains("#") Then
                    row("fldEmail") = emailAddress.Substring(0, emailAddress.IndexOf("#"))
                End If
            End If
            If Not IsDBNull(row("fldSocialSecurityNum")) Then
                row("fldSocialSecurityNum") = FormatSocialSecNumber(CStr(row("fldSocialSecurityNum")), "USA")
            End If
        Next
        holder.SetSubReportDataSource("rptFullContactReportDepSub.rpt", ds)

        ' Relationships and notes are bound as loaded, with no cleanup of their rows.
        ScalarConnection.DTable(GetReportSQLScript("FullContactReportRelSub.sql") & sqlWhereClause & " ORDER BY Relation, [Description]", ds.relationships)
        holder.SetSubReportDataSource("rptFullContactReportRelationSub.rpt", ds)

        ScalarConnection.DTable(GetReportSQLScript("FullContactReportNoteSub.sql") & sqlWhereClause & " ORDER BY fldNoteDate DESC, fldNoteTime DESC", ds.notes)
        holder.SetSubReportDataSource("rptFullContactReportNoteSub.rpt", ds)

        Dim params As New CrystalParams(False, True, String.Empty, version)
        ' The select must keep its column order, because the five labels below read this row by
        ' index 0 to 4.
        Dim labelDescrips As DataRow = ScalarConnection.DRow("SELECT fldCustom1Label, fldCustom2Label, fldCustom3Label, fldCustom4Label, fldCustom5Label FROM tblMyCompanyInfo")
        ' A null or empty label falls back to "Custom 1:"; any other value gets a colon appended,
        ' e.g. "Region" becomes "Region:". The four lines below follow the same rule.
        params.AddNew("lblCustom1", If(nz(labelDescrips(0), "") = "", "Custom 1:", labelDescrips(0) & ":"))
        params.AddNew("lblCustom2", If(nz(labelDescrips(1), "") = "", "Custom 2:", labelDescrips(1) & ":"))
        params.AddNew("lblCustom3", If(nz(labelDescrips(2), "") = "", "Custom 3:", labelDescrips(2) & ":"))
        params.AddNew("lblCustom4", If(nz(labelDescrips(3), "") = "", "Custom 4:", labelDescrips(3) & ":"))
        params.AddNew("lblCustom5", If(nz(labelDescrips(4), "") = "", "Custom 5:", labelDescrips(4) & ":"))
        params.AddNew("PrintNotes", True, "")
        params.AddNew("CustomName", String.Empty, "")
        holder.SetParams(params)
        Return holder

    End Function

    ''' <summary>
    ''' Builds the due-date project report from the ID-list filters, the date ranges, two sort
    ''' choices chosen by display name, and flags that hide columns or add checklist subreports.
    ''' </summary>
    Public Function LoadDueDatePartialDetail(ByVal accountMgrIDs As String,
                                                    ByVal billingMgrIDs As String,
                                                    ByVal assignedStaffIDs As String,
                                                    ByVal assignmentIDs As String,
                                                    ByVal companyIDs As String,
                                                    ByVal locationIDs As String,
                                                    ByVal officeIDs As String,
                                                    ByVal projectMgrIDs As String,
                                                    ByVal promisedDateBegin As Date,
                                                    ByVal promisedDateEnd As Date,
                                                    ByVal receivedDateBegin As Date,
                                                    ByVal receivedDateEnd As Date,
                                                    ByVal typeIDs As String,
                                                    ByVal years As String,
                                                    ByVal projectLeadIDs As String,
                                                    ByVal beginDate As Date,
                                                    ByVal endDate As Date,
                                                    ByVal projGrpByAcctMgr As Boolean,
                                                    ByVal projectPrimarySortText As String,
                                                    ByVal projectSecondarySortText As String,
                                                    ByVal projectIncludeAcctNumber As Boolean,
                                                    ByVal projectIncludeChecklist As Boolean,
                                                    ByVal companyName As String,
                                                    ByVal version As String,
                                                    ByVal officeIDsSelectedCount As Integer,
                                                    ByVal newCompanyName As String,
                                                    ByVal hideProjectNotes As Boolean,
                                                    ByVal hideLocation As Boolean,
                                                    ByVal hidePromised As Boolean,
                                                    ByVal customName As String,
                                                    ByVal accountManagerText As String,
                                                    ByVal companyText As String,
                                                    ByVal assignmentText As String,
                                                    ByVal billingManagerText As String,
                                                    ByVal assignedStaffText As String,
                                                    ByVal locationText As String,
                                                    ByVal projectManagerText As String,
                                                    ByVal projectLeadText As String) As ReportDataHolder
        ' Each column name is paired with its filter value. Empty string pairs fill slots this
        ' report does not use, and the two Boolean arguments after assignmentIDs are passed with
        ' the assignment filter.
        Dim whereClause As String =
            GetProjectSQLWhere("c.fldAssignedEmpID", accountMgrIDs,
                               "s.fldStatusEmployeeID", assignedStaffIDs,
                               "p.CurrentStatusDescriptionID", assignmentIDs, True, False,
                               "c.fldBillingManagerID", billingMgrIDs,
                               "c.fldContactID", companyIDs,
                               "", "", "", "",
                               "s.fldStatusLocationID", locationIDs,
                               "c.fldCompanyID", officeIDs,
                               "p.StaffInChargeID", projectLeadIDs,
                               "p.fldProjectEmployeeID", projectMgrIDs, "p.fldPromisedDate", promisedDateBegin,
                               promisedDateEnd,
                               "p.fldProjectReceivedDate", receivedDateBegin, receivedDateEnd, "", "",
                               "p.fldProjectDescriptionID", typeIDs,
                               "p.fldProjectYear", years)
        ' The due-date range is always added, with " and " only when other filters exist. The
        ' start is date-only (midnight) while the end carries the time from EndOfDay. Invariant
        ' culture keeps the MM-dd-yyyy text the same under any user locale.
        whereClause += If(whereClause <> String.Empty, " and ", String.Empty) +
                       $"dd.Due between '{beginDate.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture)}' and '{EndOfDay(endDate).ToString("MM-dd-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)}'"

        Dim orderText As String = "order by "
        ' Grouping by account manager makes it the outermost sort key, ahead of both user choices.
        If projGrpByAcctMgr Then
            orderText += "AcctMgr, AcctMgrID, "
        End If

        ' Keys are the sort names shown to the user. Null account numbers and blanks sort after
        ' real ones through 'zzzzzz', and null dates sort last through the far-future date.
        Dim sortDic As New Dictionary(Of String, String) From {
                {"Contact", "fldCompanyName"},
                {"Account Number", "isnull(nullif( fldAccountNumber, '' ), 'zzzzzz' )"},
                {"Project", "ProjectDesc"},
                {"Location", "fldLocationDesc"},
                {"Current Status", "CurrentStatus"},
                {"Project Manager", "ProjectMgr"},
                {"Assigned Staff", "Staff"},
                {"Due Date", "isnull(Due, '12/31/9999')"},
                {"Received Date", "isnull(Received, '12/31/9999')"},
                {"Promised Date", "isnull(fldPromisedDate, '12/31/9999')"}
            }

        ' Primary "Due Date" and secondary "Contact" give "order by isnull(Due, '12/31/9999'),
        ' fldCompanyName, fldProjectID"; fldProjectID makes the order final for ties. A name
        ' missing from the dictionary throws KeyNotFoundException.
        orderText += $"{sortDic(projectPrimarySortText)}, {sortDic(projectSecondarySortText)}, fldProjectID"


        Dim ds As New dsDueDate
        ' The detail script gets the filters prefixed with " and " in {0}, and 0 or 1 in {1} from
        ' Convert.ToInt32 of the account-number flag.
        Dim strWhere As String = If(whereClause <> String.Empty, " and " + whereClause, String.Empty)

        ScalarConnection.DTable(String.Format(GetReportSQLScript("DueDateDetailReport.sql"), strWhere, Convert.ToInt32(projectIncludeAcctNumber)) + orderText, ds._partial)
        ' Both checklist datasets are created even when checklists are off, so the subreport
        ' bindings at the end always have a dataset, which is then empty.
        Dim cl As New dsChecklist
        Dim ccl As New dsChecklist
        ' The project checklist script takes "0, 1" in {0} and the filters with a leading " where
        ' ", while the current-status script below takes them with " and ".
        If projectIncludeChecklist Then ScalarConnection.DTable(String.Format(GetReportSQLScript("DueDateProjectChecklist.sql"), "0, 1", If(whereClause <> String.Empty, " where " + whereClause, String.Empty)), cl.Checklist)
        If projectIncludeChecklist Then ScalarConnection.DTable(String.Format(GetReportSQLScript("DueDateCurrentStatusChecklist.sql"), If(whereClause <> String.Empty, " and " + whereClause, String.Empty)), ccl.Checklist)
        Dim report As New rptDueDatePartial
        Dim holder As New ReportDataHolder(ds, report)

        Dim params As New CrystalParams(True, True, companyName, version)
        ' When exactly one office is selected, the CompanyName parameter set by the constructor is
        ' replaced with that office's name.
        If officeIDsSelectedCount = 1 Then
            params.ChangeParameter("CompanyName", newCompanyName, "")
        End If

        params.AddNew("StartDate", beginDate, "")
        params.AddNew("EndDate", endDate, "")
        params.AddNew("GrpByAcctMgr", projGrpByAcctMgr, "")
        params.AddNew("SortHeader", projectPrimarySortText + ", " + projectSecondarySortText, "")
        params.AddNew("GroupBy", projectPrimarySortText, "")
        params.AddNew("HideNotes", hideProjectNotes, "")
        params.AddNew("HideLocation", hideLocation, "")
        params.AddNew("HidePromised", hidePromised, "")
        params.AddNew("IncludeChecklist", projectIncludeChecklist, "")
        params.AddNew("FilterLink", 1, "")
        params.AddNew("CustomName", customName, "")

        Dim stPromisedDate, stReceivedDate As String
        ' 1/1/1970 on an end marks it as unset: both unset gives All, both set gives "Between",
        ' and only one set gives "After" or "Before". For example, a set begin with an unset end
        ' gives "After " followed by the begin date.
        If (promisedDateBegin = #1/1/1970#) AndAlso (promisedDateEnd = #1/1/1970#) Then
            stPromisedDate = All
        Else
            If (promisedDateBegin <> #1/1/1970#) AndAlso (promisedDateEnd <> #1/1/1970#) Then
                stPromisedDate = "Between " & CStr(promisedDateBegin) & " and " + CStr(promisedDateEnd)
            Else
                If promisedDateBegin <> #1/1/1970# Then
                    stPromisedDate = "After " & CStr(promisedDateBegin)
                Else
                    stPromisedDate = "Before " & CStr(promisedDateEnd)
                End If
            End If
        End If

        ' Received dates follow the same four cases as promised dates.
        If (receivedDateBegin = #1/1/1970#) AndAlso (receivedDateEnd = #1/1/1970#) Then
            stReceivedDate = All
        Else
            If (receivedDateBegin <> #1/1/1970#) AndAlso (receivedDateEnd <> #1/1/1970#) Then
                stReceivedDate = "Between " & CStr(receivedDateBegin) & " and " & CStr(receivedDateEnd)
            Else
                If receivedDateBegin <> #1/1/1970# Then
                    stReceivedDate = "After " & CStr(receivedDateBegin)
                Else
                    stReceivedDate = "Before " & CStr(receivedDateEnd)
                End If
            End If
        End If

        ' Each label is followed by its display text for the landscape filter subreport, and the
        ' trailing empty strings fill the unused label/value slots.
        AddFilterParams(params, "rptFilterLandscapeSub.rpt", "Account Manager", accountManagerText,
                        "Contact", companyText,
                        "Assignment", assignmentText,
                        "Billing Manager", billingManagerText,
                        "Assigned Staff", assignedStaffText,
                        "Location", locationText,
                        "Project Manager", projectManagerText,
                        "Received", stReceivedDate,
                        "Promised", stPromisedDate,
                        "Project Lead", projectLeadText,
                        "", "", "", "")

        ' A one-row table is made for the filter subreport, which is bound to it near the end.
        Dim filterData As New EmptyData
        ScalarConnection.DTable("select 1 as ID1", filterData.Table1)

        holder.SetParams(params)

        ' The default left-to-right column order, as comma-separated names handed to Reorder and
        ' then split for SetColumnOrder.
        Dim order As String = "Contact, Project, ProjectMgr, ProjectLead, Received, InOffice, Promised, Due, CurrentStatus, Staff, Location"

        ' Hiding a column gives its width to the Contact and Project fields and their labels, with
        ' Project getting twice Contact's share. If both flags are set, the two Grow calls stack:
        ' 440 plus 250 for Contact and 880 plus 500 for Project.
        If hideLocation Then
            holder.Report.Elements("#fldContact, #lblContact").Grow(440)
            holder.Report.Elements("#fldProject, #lblProject").Grow(880)
            order = order.Replace("Location, ", "")
        End If
        If hidePromised Then
            holder.Report.Elements("#fldContact, #lblContact").Grow(250)
            holder.Report.Elements("#fldProject, #lblProject").Grow(500)
            ' Removing the name from the order string keeps the hidden column out of the layout
            ' below.
            order = order.Replace("Promised, ", "")
        End If

        ' The dictionary is rebuilt to map the same sort names to report column names instead of
        ' SQL expressions; "Account Number" maps to Contact because the column list has no
        ' account-number column.
        sortDic = New Dictionary(Of String, String) From {
                {"Contact", "Contact"},
                {"Account Number", "Contact"},
                {"Project", "Project"},
                {"Location", "Location"},
                {"Current Status", "CurrentStatus"},
                {"Project Manager", "ProjectMgr"},
                {"Assigned Staff", "Staff"},
                {"Due Date", "Due"},
                {"Received Date", "Received"},
                {"Promised Date", "Promised"}
            }

        ' Passes the primary and secondary sort columns, in that order, followed by "...", as the
        ' pattern for Reorder.
        order = Reorder(order, $"{sortDic(projectPrimarySortText)},{sortDic(projectSecondarySortText)},...")
        ' The resulting names are split on commas and passed to SetColumnOrder for the report's
        ' columns.
        SetColumnOrder(holder.Report, order.Split(","c), 0, 90, Nothing)

        holder.Report.Subreports("rptFilterLandscapeSub.rpt").SetDataSource(filterData)
        ' These checklist subreports are bound even when checklists were not loaded, so they
        ' receive the empty datasets created earlier.
        holder.Report.Subreports("rptProjectChecklistSub.rpt").SetDataSource(cl)
        holder.Report.Subreports("rptCurrentStatusChecklistSub.rpt").SetDataSource(ccl)

        Return holder
    End Function


End Module
