' Builds three Crystal work-in-progress reports: a full detail report, an aged summary and an aged
' summary detail. Each loader reparses its comma-separated ID lists, fills a SQL script template
' with the date range and sort text, appends filter and ORDER BY clauses, and loads the rows into
' a typed dataset through ScalarConnection.DTable. It then wraps the dataset and report in a
' ReportDataHolder along with a CrystalParams set. The full report also loads aging, expense,
' mileage, billing history and write-up history tables, and can narrow its layout to portrait.
' NumericIdList and SqlTextLiteral are applied to caller values before any of them is concatenated
' into SQL.
Imports System.Data.SqlClient
Imports LinqLayer
Imports ReportsGenerator.modGlobal
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Module ReportGenerator


#Region " WIP Full Report "

    ''' <summary>
    ''' Builds the full WIP report. The grouping flags drive three things that must stay in step:
    ''' the ORDER BY, the ReverseSubGrp parameter and the SortPreset text. When all three right-hand
    ''' sections are hidden, it also reflows the layout.
    ''' </summary>
    Public Function LoadWIPFullReport(ByVal beginDate As Date, _
                                ByVal endDate As Date, _
                                ByVal primarySortByText As String, _
                                ByVal accountMgrIDs As String, _
                                ByVal billingMgrIDs As String, _
                                ByVal officeIDs As String, _
                                ByVal projectTypeIDs As String, _
                                ByVal staffIDs As String, _
                                ByVal workCodeIDs As String, _
                                ByVal billingStatusSelectedIndex As Integer, _
                                ByVal billingStatusSelectedValue As String, _
                                ByVal departmentIDs As String, _
                                ByVal billingEntityTypeIDs As String, _
                                ByVal contactIDs As String, _
                                ByVal grpByBillingGrpMembers As Boolean, _
                                ByVal wipGrpByAcctMgr As Boolean, _
                                ByVal wipSubGrpOrderSelectedIndex As Integer, _
                                ByVal grpWorkCodeGrp As Boolean, _
                                ByVal grpProject As Boolean, _
                                ByVal secondarySortByText As String, _
                                ByVal showSummaries As Boolean, _
                                ByVal companyName As String, _
                                ByVal version As String, _
                                ByVal officeIDsSelectedCount As Integer, _
                                ByVal newCompanyName As String, _
                                ByVal oneAcctMgrPerPage As Boolean, _
                                ByVal showBillHistory As Boolean, _
                                ByVal showGroupSubtotals As Boolean, _
                                ByVal customName As String, _
                                ByVal accountMgrText As String, _
                                ByVal billingMgrText As String, _
                                ByVal companyText As String, _
                                ByVal departmentText As String, _
                                ByVal staffText As String, _
                                ByVal workCodeText As String, _
                                ByVal oneContactPerPage As Boolean, _
                                ByVal showSortSubtotals As Boolean, _
                                ByVal showExpMil As Boolean, _
                                ByVal showFullAging As Boolean, _
                                ByVal includeExpenses As Boolean, _
                                ByVal showWriteUpHistory As Boolean, _
                                ByVal showNotes As Boolean, _
                                ByVal titleInFooter As Boolean, _
                                ByVal wipShowStaffCosts As Boolean, _
                                ByVal showAdjustments As Boolean) As ReportDataHolder
        ' Every ID list is reparsed as integers before it reaches an IN clause, so a non-numeric
        ' entry throws here instead of reaching the query. For example, " 3, 12" becomes "3,12".
        accountMgrIDs = NumericIdList(accountMgrIDs)
        billingMgrIDs = NumericIdList(billingMgrIDs)
        officeIDs = NumericIdList(officeIDs)
        projectTypeIDs = NumericIdList(projectTypeIDs)
        staffIDs = NumericIdList(staffIDs)
        workCodeIDs = NumericIdList(workCodeIDs)
        departmentIDs = NumericIdList(departmentIDs)
        billingEntityTypeIDs = NumericIdList(billingEntityTypeIDs)
        contactIDs = NumericIdList(contactIDs)

        ' String.Format fills positions 0, 1 and 2 of the script with the begin date, the end date
        ' stretched to end of day, and the primary sort text with its quotes doubled. Invariant
        ' culture keeps the date text in MM-dd-yyyy whatever the machine's locale is.
        Dim query = GetReportSQLScript("WIPFullReport.sql")

        'where conditions
        query = String.Format(query, beginDate.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture), EndOfDay(endDate).ToString("MM-dd-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture), SqlTextLiteral(primarySortByText))

        ' Column names are paired with their ID lists. Pairs with an empty column name are passed
        ' for filter slots this report does not use.
        Dim where = CStr(GetBillingSQLWhere( _
            "bc.fldAssignedEmpID", accountMgrIDs, _
            "bc.fldBillingManagerID", billingMgrIDs, _
            "", "", _
            "", "", _
            "bc.fldCompanyID", officeIDs, _
            "p.fldProjectDescriptionID", projectTypeIDs, _
            "tc.fldTimeCardEmployeeID", staffIDs, _
            "tc.fldTimeCardWorkCodeID", workCodeIDs, _
            "fldTimeCardInvoiceCodeID", billingStatusSelectedIndex, billingStatusSelectedValue, _
            "wdr.fldWorkCodeDeptID", departmentIDs, "", "", _
            "bc.fldEntityTypeID", billingEntityTypeIDs, _
            "", -1, ""))
        ' Conditions are appended with " and ", so the script must end inside an open WHERE
        ' clause.
        If where <> String.Empty Then
            query &= " and " & where
        End If

        ' With billing-group grouping on, a row matches if either its own contact or its bill-to
        ' contact is selected. Selecting a billing group therefore also brings in the rows of its
        ' members.
        If contactIDs <> String.Empty Then
            If grpByBillingGrpMembers = True Then
                query &= " and ( c.fldContactID in (" & contactIDs & ") or bc.fldContactID in (" & contactIDs & ") )"
            Else
                query &= " and c.fldContactID in (" & contactIDs & ")"
            End If
        End If

        'order by
        Dim orderby = " order by "
        ' Account manager goes first so every later grouping nests under it. Managers with no sort
        ' order map to 999999 and sort after those that have one.
        If wipGrpByAcctMgr = True Then
            orderby &= " isnull( e1.fldSortOrder, 999999 ), e1.FullName, e1.fldEmployeeID," ' sort by db group's acct mgr
        End If
        ' Null or empty account numbers become 'zzzzzz' so they sort after real numbers. A null
        ' entity type sorts under its display text "(None Assigned)".
        If primarySortByText = "Account Number" Then 'billing group sort
            orderby &= " isnull(nullif( bc.fldAccountNumber, '' ), 'zzzzzz' ),"
        ElseIf primarySortByText = "Entity Type" Then
            orderby &= " isnull(et.fldEntityType, '(None Assigned)'),"
        End If
        ' The bill-to contact is always a sort level, whatever grouping options are chosen.
        orderby &= " BillToContact, BillToContactID,"

        ' Member contacts form a level below the bill-to contact. With the Account Number sort,
        ' the member's own account number orders that level too.
        If grpByBillingGrpMembers = True Then
            If primarySortByText = "Account Number" Then
                orderby &= " isnull(nullif( c.fldAccountNumber, '' ), 'zzzzzz' ),"
            End If
            orderby &= " Contact, ContactID,"
        End If

        ' A positive index puts work code group ahead of project; zero puts project first. The
        ' same choice is repeated for ReverseSubGrp and for subgroupstring below.
        If wipSubGrpOrderSelectedIndex > 0 Then
            If grpWorkCodeGrp = True Then
                orderby &= " wg.fldWorkCodeGroupDescription, WorkCodeGroupID,"
            End If

            If grpProject = True Then
                orderby &= " pd.ProjectDesc, ProjectID,"
            End If
        Else
            If grpProject = True Then
                orderby &= " pd.ProjectDesc, ProjectID,"
            End If

            If grpWorkCodeGrp = True Then
                orderby &= " wg.fldWorkCodeGroupDescription, WorkCodeGroupID,"
            End If
        End If

        ' Each fragment above ends with a comma, and every branch here ends without one, which
        ' completes the ORDER BY. Any sort text other than "Staff" or "Work Code" falls back to
        ' date first.
        Select Case secondarySortByText
            Case "Staff"
                orderby &= " isnull( e2.fldSortOrder, 999999 ), Staff, isnull( wc.fldSortOrder, 999999 ), wc.fldWorkCodeDesc, tc.fldTimeCardDate "
            Case "Work Code"
                orderby &= " isnull( wc.fldSortOrder, 999999 ), wc.fldWorkCodeDesc, isnull( e2.fldSortOrder, 999999 ), Staff, tc.fldTimeCardDate "
            Case Else
                orderby &= " tc.fldTimeCardDate, isnull( wc.fldSortOrder, 999999 ), wc.fldWorkCodeDesc, isnull( e2.fldSortOrder, 999999 ), Staff "
        End Select
        query &= orderby

        Dim ds As New dsWIP()
        ' Fills the WIP table; the rows come back in the order just built.
        ScalarConnection.DTable(query, ds.WIP)

        'look for a Billing group member that is itself a Billing group.
        'Then all records from that contact get the NeedsContactSubGroup flag set to true
        If grpByBillingGrpMembers Then
            ' A row whose bill-to contact differs from its own contact belongs to another
            ' contact's billing group. Every row whose ContactID equals that bill-to contact is
            ' then flagged. For example, contact 5 billed to 9 flags all rows with ContactID 9. A
            ' cid that repeats only sets the same flag again.
            For Each cid In From x In ds.WIP Where x.BillToContactID <> x.ContactID Select x.BillToContactID
                For Each w In ds.WIP.Where(Function(x) x.ContactID = cid)
                    w.NeedsContactSubGroup = True
                Next w
            Next
        End If

        ' Aging is computed as of the end of the end date. The generated script fills the @aging
        ' table variable, and the trailing select returns its rows.
        ScalarConnection.DTable(CStr(Aging.GetSql(EndOfDay(endDate), Nothing, "@aging", "") & " select * from @aging"), ds.Aging)

        ' Only billable expenses are loaded, and markup is added into the amount. The company's
        ' sales tax expense code is excluded; isnull maps a missing code to -1. This query and the
        ' mileage query do not apply the report's date or ID filters.
        query = "SELECT E.fldTCExpenseID, E.fldTCExpenseTimeCardID, EC.fldTCExpenseCodeDesc, E.fldTCExpenseAmount + isnull(E.fldTCExpenseMarkupAmt, 0) as fldTCExpenseAmount, E.fldTCExpenseDesc FROM tblTimeCardExpense E LEFT JOIN valTblTimeCardExpenseCode EC ON EC.fldTCExpenseCodeID = E.fldTCExpenseCodeID inner join tblTimeCard on fldTimeCardID = fldTCExpenseTimeCardID inner join tblContacts c on fldContactID = fldTimeCardContactID inner join tblMyCompanyInfo i on i.fldCompanyID = c.fldCompanyID where fldTCExpenseBillable = 1 and e.fldTCExpenseCodeID != isnull( i.fldSalesTaxExpenseCode, -1 )"
        ScalarConnection.DTable(query, ds.Expenses)
        ' Amount is miles times cost per mile plus the flat rate, with missing miles or rate
        ' treated as 0. For example, 40 × 0.5 + 10 = 30. The flat rate is not wrapped in isnull,
        ' so a null flat rate makes Amount null.
        query = "SELECT fldTCMileageID, fldTCMileageTimeCardID, fldTCMileageStart, fldTCMileageStop, fldTCMileageTotal, fldTCMileageCostPerMile, fldTCMileageFlatRate, isnull(fldTCMileageTotal, 0) * isnull(fldTCMileageCostPerMile, 0) + fldTCMileageFlatRate AS [Amount] FROM tblTimeCardMileage where fldTCMileageBillable = 1"
        ScalarConnection.DTable(query, ds.Mileage)

        ' The billing history script uses @end, so it is declared and set to end of day ahead of
        ' the script text.
        ScalarConnection.DTable("declare @end as datetime set @end = '" & EndOfDay(endDate).ToString("MM-dd-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "' " & GetReportSQLScript("WIPBillingHistory.sql"), ds.BillingHistory)

        ' The write-up history script is itself a format template, and Core_Billings.sql is
        ' inserted into its placeholder before @end is prefixed.
        ScalarConnection.DTable("declare @end as datetime set @end = '" & EndOfDay(endDate).ToString("MM-dd-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "' " & String.Format(GetReportSQLScript("WIPWriteUpHistory.sql"), GetReportSQLScript("Core_Billings.sql")), ds.WriteUpHistory)

        If showSummaries Then
            ' Receives the cleaned ID lists and the raw dates, so the summary uses the same
            ' selection as the detail rows.
            LoadWIPSummaryData(ds, 2, accountMgrIDs, billingMgrIDs, workCodeIDs, departmentIDs, staffIDs, officeIDs, projectTypeIDs, contactIDs, grpByBillingGrpMembers, beginDate, endDate)
        End If

        Dim rpt As New rptWIPFull()
        Dim holder As New ReportDataHolder(ds, rpt)
        Dim p As New CrystalParams(True, True, companyName, version)
        ' When exactly one office is selected, that office's name replaces the CompanyName
        ' parameter.
        If officeIDsSelectedCount = 1 Then
            p.ChangeParameter("CompanyName", newCompanyName, "")
        End If

        p.AddNew("OneAcctMgrPerPage", oneAcctMgrPerPage, "")
        p.AddNew("GrpByAcctMgr", wipGrpByAcctMgr, "")
        p.AddNew("GrpByProject", grpProject, "")
        p.AddNew("GrpByWCGroup", grpWorkCodeGrp, "")
        ' And binds tighter than OrElse. The result is true when work code group is the outer
        ' subgroup: either both groups are on with a positive index, or only work code group is
        ' on. With index 0 and both groups on, it is false.
        p.AddNew("ReverseSubGrp", wipSubGrpOrderSelectedIndex > 0 AndAlso grpProject AndAlso grpWorkCodeGrp OrElse grpWorkCodeGrp AndAlso Not grpProject, "")
        p.AddNew("SuppressBilling", Not showBillHistory, "")
        p.AddNew("StartDate", beginDate, "")
        p.AddNew("EndDate", endDate, "")
        p.AddNew("SuppressSubtotals", Not showGroupSubtotals, "")
        p.AddNew("CustomName", customName, "")

        ' Lists the subgroup names in the same order as the ORDER BY above. For example, a
        ' positive index with both groups on, "Account Number" and "Staff" gives "Account Number,
        ' Work Code Group, Project, Staff".
        Dim subgroupstring = String.Empty
        If wipSubGrpOrderSelectedIndex > 0 Then
            If grpWorkCodeGrp Then
                subgroupstring &= " Work Code Group,"
            End If

            If grpProject Then
                subgroupstring &= " Project,"
            End If
        Else
            If grpProject Then
                subgroupstring &= " Project,"
            End If

            If grpWorkCodeGrp Then
                subgroupstring &= " Work Code Group,"
            End If
        End If

        ' Each known sort also sets the detail column order through SetColumnOrder. Case Else
        ' leaves the column order untouched and sends only the primary sort text, while
        ' SecondarySort "Date" matches the date-first ORDER BY fallback.
        Select Case secondarySortByText
            Case "Date"
                p.AddNew("SortPreset", primarySortByText & "," & subgroupstring & " Date", "")
                p.AddNew("SecondarySort", "Date", "")
                holder.SetColumnOrder(New String() {"Date", "Desc", "Staff"}, 600, 120, Nothing)
            Case "Staff"
                p.AddNew("SortPreset", primarySortByText & "," & subgroupstring & " Staff", "")
                p.AddNew("SecondarySort", "Staff", "")
                holder.SetColumnOrder(New String() {"Staff", "Desc", "Date"}, 600, 120, Nothing)
            Case "Work Code"
                p.AddNew("SortPreset", primarySortByText & "," & subgroupstring & " Work Code", "")
                p.AddNew("SecondarySort", "Work Code", "")
                holder.SetColumnOrder(New String() {"Desc", "Staff", "Date"}, 600, 120, Nothing)
            Case Else
                p.AddNew("SortPreset", primarySortByText, "")
                p.AddNew("SecondarySort", "Date", "")
        End Select

        p.AddNew("AcctMgr", accountMgrText, "")
        p.AddNew("BillMgr", billingMgrText, "")
        p.AddNew("Company", companyText, "")
        p.AddNew("Department", departmentText, "")
        p.AddNew("Staff", staffText, "")
        p.AddNew("WorkCode", workCodeText, "")
        p.AddNew("OneContactPerPage", oneContactPerPage, "")
        p.AddNew("SuppressSortTotals", Not showSortSubtotals, "")
        p.AddNew("SuppressExpMil", Not showExpMil, "")
        p.AddNew("FullAging", showFullAging, "")
        p.AddNew("ShowSummaries", showSummaries, "")
        p.AddNew("IncludeExpenses", includeExpenses, "")
        ' Entity type is shown only when it is the primary sort, because only then does it take
        ' part in the grouping.
        p.AddNew("ShowEntityType", primarySortByText = "Entity Type", "")
        p.AddNew("SuppressWriteUpHistory", Not showWriteUpHistory, "")
        p.AddNew("HideNotes", Not showNotes, "")
        holder.SetParams(p)

        ' Suppresses the title and date objects when the caller does not want the title in the
        ' footer.
        If Not titleInFooter Then
            Elements(holder.Report, "#title, #date").Suppress(True)
        End If

        If Not wipShowStaffCosts Then
            Elements(holder.Report, ".staffcosts").Suppress(True)
        End If

        If Not showAdjustments Then
            Elements(holder.Report, ".adjustments").Suppress(True)
        End If

        ' When staff costs, bill history and write-up history are all hidden, the layout is
        ' narrowed and turned to portrait. Crystal positions are in twips (1440 per inch), so
        ' 10800 is 7.5 inches.
        If Not wipShowStaffCosts AndAlso Not showBillHistory AndAlso Not showWriteUpHistory Then
            Elements(holder.Report, "line, .title").Right(10800)
            Elements(holder.Report, "#reportDescription").Right(5400).Height(720)
            Elements(holder.Report, "field.filter").Grow(-720)
            ' Filter fields move left 2160 twips first. Those still at 9150 or beyond after that
            ' move shift another 720, because Filter sees the already-moved positions.
            Sections(holder.Report, "reportheader").Elements(".filter").Move(-2160).Filter(Function(x) x.Left >= 9150).Move(-720)

            Elements(holder.Report, ".header").Grow(-3600)

            ' Only objects at or right of 4470 twips shift, so the left-hand columns keep their
            ' place while later columns close up by 570.
            Sections(holder.Report, "#DetailSection30, .footer, #Section3").Elements("*").Filter(Function(x) x.Left >= 4470).Move(-570)

            ' Summary subreport objects left of 350 twips narrow by 240, and those from 350 onward
            ' move left by the same 240 so they stay adjacent.
            Elements(holder.Report.Subreports("rptWIPSummarySub.rpt"), "*").Filter(Function(x) x.Left < 350).Grow(-240)
            Elements(holder.Report.Subreports("rptWIPSummarySub.rpt"), "*").Filter(Function(x) x.Left >= 350).Move(-240)

            Elements(holder.Report, "#rptSummarySub").Grow(-240)
            ' Description, footer and note fields lose 570 twips, the same amount the later
            ' columns moved.
            Elements(holder.Report, ".description, .footer, #fldNote").Grow(-570)

            ' Which columns move depends on the secondary sort, following the column orders set by
            ' SetColumnOrder above.
            Select Case secondarySortByText
                Case "Date"
                    Elements(holder.Report, ".staff").Move(-570)
                Case "Staff"
                    Elements(holder.Report, ".date").Move(-570)
                Case "Work Code"
                    Elements(holder.Report, ".staff, .date").Move(-570)
            End Select

            Elements(holder.Report, "#PageNofM1, .stat").Move(-3600) ' doesn't appear to work for page x of y disappears but must be in the title in order for it not to go at the bottom of every page

            ' In each subreport, the first column shrinks 240 and the second shrinks 330 and moves
            ' 240. The amount column therefore moves 570, matching the main report's shift.
            Elements(holder.Report.Subreports("rptWIPExpenseSub.rpt"), "#fldTCExpenseCodeDesc1").Grow(-240)
            Elements(holder.Report.Subreports("rptWIPExpenseSub.rpt"), "#fldTCExpenseDesc1").Grow(-330).Move(-240)
            Elements(holder.Report.Subreports("rptWIPExpenseSub.rpt"), "#fldTCExpenseAmount1").Move(-570)

            Elements(holder.Report.Subreports("rptWIPMileageSub.rpt"), "#Text1").Grow(-240)
            Elements(holder.Report.Subreports("rptWIPMileageSub.rpt"), "#Text3").Grow(-330).Move(-240)
            Elements(holder.Report.Subreports("rptWIPMileageSub.rpt"), "#Amount2").Move(-570)
            Elements(holder.Report, "#rptExpenses, #rptMileage").Grow(-570)

            ' Applied last, once every object has been narrowed to fit the portrait width.
            OrientPage(holder.Report, PaperOrientation.Portrait)
        End If

        ' All three subreports read their tables from the same dataset as the main report.
        holder.SetSubReportDataSource("rptWIPExpenseSub.rpt", ds)
        holder.SetSubReportDataSource("rptWIPMileageSub.rpt", ds)
        holder.SetSubReportDataSource("rptWIPSummarySub.rpt", ds)

        Return holder
    End Function

#End Region
#Region " WIP Aged Summary Report "
    ''' <summary>
    ''' Builds the aged summary report. It appends filter and sort clauses to a script template,
    ''' fills the timecards table and sets the heading and grouping parameters. Filters are added
    ''' directly rather than through GetBillingSQLWhere.
    ''' </summary>
    Public Function LoadWIPAgedSummaryReport( _
                                            ByVal beginDate As Date, _
                                            ByVal endDate As Date, _
                                            ByVal includeExpenses As Boolean, _
                                            ByVal primarySortByText As String, _
                                            ByVal accountMgrIDs As String, _
                                            ByVal billingMgrIDs As String, _
                                            ByVal officeIDSelectedCount As Integer, _
                                            ByVal officeIDs As String, _
                                            ByVal contactIDs As String, _
                                            ByVal grpByAcctMgr As Boolean, _
                                            ByVal grpByBillMgr As Boolean, _
                                            ByVal titleInFooter As Boolean, _
                                            ByVal companyName As String, _
                                            ByVal version As String, _
                                            ByVal newCompanyName As String, _
                                            ByVal accountMgrText As String, _
                                            ByVal customName As String, _
                                            ByVal billingMgrText As String) As ReportDataHolder
        ' Reparsed to digits and commas before being concatenated into the IN clauses below.
        accountMgrIDs = NumericIdList(accountMgrIDs)
        billingMgrIDs = NumericIdList(billingMgrIDs)
        officeIDs = NumericIdList(officeIDs)
        contactIDs = NumericIdList(contactIDs)

        ' Position 2 gets includeExpenses as 0 or 1, so the script can test it as an integer. The
        ' other positions match the full report: begin date, end-of-day end date and escaped sort
        ' text.
        Dim query As String = String.Format(GetReportSQLScript("WIPAgedSummaryReport.sql"), beginDate.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture), EndOfDay(endDate).ToString("MM-dd-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture), Convert.ToInt32(includeExpenses), SqlTextLiteral(primarySortByText))

        If accountMgrIDs <> String.Empty Then
            query &= " and bc.fldAssignedEmpID in (" & accountMgrIDs & ")"
        End If

        If billingMgrIDs <> String.Empty Then
            query &= " and bc.fldBillingManagerID in (" & billingMgrIDs & ")"
        End If

        ' Keyed on the selected count rather than on the string, so a positive count needs a
        ' nonempty officeIDs. isnull maps a missing company to 0, letting an office ID of 0 select
        ' those rows.
        If officeIDSelectedCount > 0 Then
            query &= " and isnull( bc.fldCompanyID, 0 ) in (" & officeIDs & ")"
        End If

        If contactIDs <> String.Empty Then
            query &= " and c.fldContactID in (" & contactIDs & ")"
        End If

        ' Manager fragments end with ", ", and the company-name fragment always closes the list,
        ' so no trailing comma is left.
        Dim orderby As String = " order by "
        If grpByAcctMgr = True Then
            orderby &= " isnull( E.fldSortOrder, 999999 ), E.FullName, E.fldEmployeeID, "
        End If
        If grpByBillMgr = True Then
            orderby &= " isnull( BM.fldSortOrder, 999999 ), BM.FullName, BM.fldEmployeeID, "
        End If

        ' Empty or null account numbers become 'zzzzzz' so they sort last. Company name breaks
        ' ties between equal account numbers.
        If primarySortByText = "Account Number" Then
            orderby &= "isnull(nullif( C.fldAccountNumber, '' ), 'zzzzzz' ), C.fldCompanyName"
        Else
            orderby &= "C.fldCompanyName"
        End If

        query &= orderby

        Dim timecardDataset As New rptWIPSum
        ' Fills the timecards table of the typed dataset that the aged summary layout reads.
        ScalarConnection.DTable(query, timecardDataset.timecards)

        Dim rpt As New rptWIPAgedSummary
        ' Suppresses the title and date objects directly through ReportDefinition rather than
        ' through Elements.
        If Not titleInFooter Then
            rpt.ReportDefinition.ReportObjects("title").ObjectFormat.EnableSuppress = True
            rpt.ReportDefinition.ReportObjects("date").ObjectFormat.EnableSuppress = True
        End If

        Dim params As New CrystalParams(True, True, companyName, version)
        If officeIDSelectedCount = 1 Then
            params.ChangeParameter("CompanyName", newCompanyName, "")
        End If
        Dim datestring As String = String.Empty
        ' A begin date equal to this literal is treated as open-ended, so the heading reads "As
        ' of" the end date. Otherwise it shows a range. The month names use the current culture.
        If beginDate.Date = #1/1/1970# Then
            datestring = "As of " & endDate.Date.ToString("MMMM d, yyyy")
        Else
            datestring = beginDate.Date.ToString("MMMM d, yyyy") & " to " & endDate.Date.ToString("MMMM d, yyyy")
        End If
        params.AddNew("Date", datestring, "")
        params.AddNew("AcctMgr", accountMgrText, "")
        params.AddNew("GrpByAcctMgr", grpByAcctMgr, "")
        params.AddNew("GrpByBillMgr", grpByBillMgr, "")
        params.AddNew("SortBy", primarySortByText, "")
        params.AddNew("CustomName", customName, "")
        params.AddNew("BillingManager", billingMgrText, "")

        ' The holder pairs the filled dataset with the report, and the parameters are applied
        ' afterward.
        Dim holder As New ReportDataHolder(timecardDataset, rpt)
        holder.SetParams(params)
        Return holder
    End Function
#End Region
#Region " WIP Aged Summary Detail Report "
    ''' <summary>
    ''' Same steps as the aged summary, but with the detail script and report class. It takes no
    ''' billing manager text, so the BillingManager parameter is not set.
    ''' </summary>
    Public Function LoadWIPAgedSummaryDetailReport( _
                            ByVal beginDate As Date, _
                            ByVal endDate As Date, _
                            ByVal includeExpenses As Boolean, _
                            ByVal primarySortByText As String, _
                            ByVal accountMgrIDs As String, _
                            ByVal billingMgrIDs As String, _
                            ByVal officeIDSelectedCount As Integer, _
                            ByVal officeIDs As String, _
                            ByVal contactIDs As String, _
                            ByVal grpByAcctMgr As Boolean, _
                            ByVal grpByBillMgr As Boolean, _
                            ByVal titleInFooter As Boolean, _
                            ByVal companyName As String, _
                            ByVal version As String, _
                            ByVal newCompanyName As String, _
                            ByVal accountMgrText As String, _
                            ByVal customName As String) As ReportDataHolder
        ' Reparsed so only digits and commas reach the IN clauses.
        accountMgrIDs = NumericIdList(accountMgrIDs)
        billingMgrIDs = NumericIdList(billingMgrIDs)
        officeIDs = NumericIdList(officeIDs)
        contactIDs = NumericIdList(contactIDs)

        ' Position 2 gets includeExpenses as 0 or 1; the other positions match the aged summary.
        Dim query As String = String.Format(GetReportSQLScript("WIPAgedSummaryDetailReport.sql"), beginDate.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture), EndOfDay(endDate).ToString("MM-dd-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture), Convert.ToInt32(includeExpenses), SqlTextLiteral(primarySortByText))

        If accountMgrIDs <> String.Empty Then
            query &= " and bc.fldAssignedEmpID in (" & accountMgrIDs & ")"
        End If

        If billingMgrIDs <> String.Empty Then
            query &= " and bc.fldBillingManagerID in (" & billingMgrIDs & ")"
        End If

        ' Again keyed on the count, so a positive count needs a nonempty officeIDs. Rows with no
        ' company are compared as 0.
        If officeIDSelectedCount > 0 Then
            query &= " and isnull( bc.fldCompanyID, 0 ) in (" & officeIDs & ")"
        End If

        If contactIDs <> String.Empty Then
            query &= " and c.fldContactID in (" & contactIDs & ")"
        End If

        ' Same ORDER BY rules as the summary: optional manager levels, then account number or
        ' company name.
        Dim orderby As String = " order by "
        If grpByAcctMgr = True Then
            orderby &= " isnull( E.fldSortOrder, 999999 ), E.FullName, E.fldEmployeeID, "
        End If
        If grpByBillMgr = True Then
            orderby &= " isnull( BM.fldSortOrder, 999999 ), BM.FullName, BM.fldEmployeeID, "
        End If

        If primarySortByText = "Account Number" Then
            orderby &= "isnull(nullif( C.fldAccountNumber, '' ), 'zzzzzz' ), C.fldCompanyName"
        Else
            orderby &= "C.fldCompanyName"
        End If

        query &= orderby

        Dim timecardDataset As New rptWIPSum
        ' Reuses the rptWIPSum dataset type and fills its timecards table.
        ScalarConnection.DTable(query, timecardDataset.timecards)

        Dim rpt As New rptWIPAgedSummaryDetail
        ' Suppresses the title and date objects when the caller does not want the title in the
        ' footer.
        If Not titleInFooter Then
            rpt.ReportDefinition.ReportObjects("title").ObjectFormat.EnableSuppress = True
            rpt.ReportDefinition.ReportObjects("date").ObjectFormat.EnableSuppress = True
        End If

        Dim params As New CrystalParams(True, True, companyName, version)
        If officeIDSelectedCount = 1 Then
            params.ChangeParameter("CompanyName", newCompanyName, "")
        End If
        Dim datestring As String = String.Empty
        ' The same open-ended begin-date check and heading text as the summary report.
        If beginDate.Date = #1/1/1970# Then
            datestring = "As of " & endDate.Date.ToString("MMMM d, yyyy")
        Else
            datestring = beginDate.Date.ToString("MMMM d, yyyy") & " to " & endDate.Date.ToString("MMMM d, yyyy")
        End If
        params.AddNew("Date", datestring, "")
        params.AddNew("AcctMgr", accountMgrText, "")
        params.AddNew("GrpByAcctMgr", grpByAcctMgr, "")
        params.AddNew("GrpByBillMgr", grpByBillMgr, "")
        params.AddNew("SortBy", primarySortByText, "")
        params.AddNew("CustomName", customName, "")

        Dim holder As New ReportDataHolder(timecardDataset, rpt)
        holder.SetParams(params)
        Return holder
    End Function

#End Region

    ''' <summary>
    ''' Null or whitespace input is returned unchanged. In VB, Nothing compares equal to
    ''' String.Empty, so callers skip the filter for Nothing. Otherwise each comma-separated part is
    ''' trimmed and parsed as a Long, so "7, 08 ,15" becomes "7,8,15". An empty part, as in "1,,2",
    ''' or a non-numeric part throws.
    ''' </summary>
    Private Function NumericIdList(ByVal ids As String) As String
        If String.IsNullOrWhiteSpace(ids) Then
            Return ids
        End If
        Return String.Join(",", ids.Split(","c).Select(Function(s) Long.Parse(s.Trim(), Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture)))
    End Function

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a SQL string literal; "Client's"
    ''' becomes "Client''s". Nothing becomes an empty string.
    ''' </summary>
    Private Function SqlTextLiteral(ByVal value As String) As String
        Return If(value, String.Empty).Replace("'", "''")
    End Function

End Module
