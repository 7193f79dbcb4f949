Imports OTP_qniL.DataAccess
Imports LinqLayer
Imports System.Linq.Expressions
Imports Common.Logging
Imports NodaTime

Partial Public Module ReportGenerator

#Region "CONSTANT"
#End Region

#Region "Live Original"

    Public Function LoadDueDateFullDetail(ByVal accountMgrIDs As String, ByVal billingMgrIDs As String, ByVal assignedStaffIDs As String, ByVal assignmentIDs As String,
                                         ByVal companyIDs As String, ByVal locationIDs As String, ByVal officeIDs As String, ByVal projectMgrIDs As String, ByVal promisedDateBegin As DateTime, ByVal promisedDateEnd As DateTime,
                                         ByVal receivedDateBegin As DateTime, ByVal receivedDateEnd As DateTime, ByVal typeIDs As String, ByVal years As String, ByVal projectLeadIDs As String,
                                         ByVal beginDate As Date, ByVal endDate As Date, ByVal projGrpByAcctMgr As Boolean, ByVal projectPrimarySortText As String, ByVal projectSecondarySortText As String,
                                         ByVal projectIncludeAcctNumber As Boolean, ByVal showCompletedItems As Boolean, ByVal hideWorkList As Boolean, ByVal hideMissingInfo As Boolean, ByVal hideBudgetInfo As Boolean, ByVal hideProjectNotes As Boolean, ByVal projectIncludeChecklist As Boolean,
                                         ByVal companyName As String, ByVal version As String, ByVal officeIDsSelectedCount As Integer, ByVal newCompanyName As String, ByVal projOneAcctMgrPerPage As Boolean, ByVal oneProjectPerPage As Boolean, ByVal billingInvoiceRight As Boolean, ByVal projHideProfitAnalysis As Boolean,
                                         ByVal showProjectCostRight As Boolean, ByVal projHideDollarAmounts As Boolean, customName As String, ByVal accountManagerText As String, ByVal companyText As String, ByVal assignmentText As String, ByVal billingManagerText As String, ByVal assignedStaffText As String,
                                         ByVal locationText As String, ByVal projectManagerText As String, ByVal projectLeadText As String) As ReportDataHolder
        Dim filterStr = GetProjectSQLWhere("c.fldAssignedEmpID", accountMgrIDs,
                                         "s.fldStatusEmployeeID", assignedStaffIDs, "p.CurrentStatusDescriptionID", assignmentIDs, True,
                                         False, "c.fldBillingManagerID", billingMgrIDs, "c.fldContactID", companyIDs, "", "", "", "", "s.fldStatusLocationID", locationIDs,
                                         "c.fldCompanyID", officeIDs, "p.StaffInChargeID", projectLeadIDs, "p.fldProjectEmployeeID", projectMgrIDs, "p.fldPromisedDate", promisedDateBegin,
                                         promisedDateEnd, "p.fldProjectReceivedDate", receivedDateBegin,
                                         receivedDateEnd, "", "", "p.fldProjectDescriptionID", typeIDs, "p.fldProjectYear", years)
        filterStr &= If(filterStr = String.Empty, String.Empty, " and ") & "dd.Due between '" & beginDate.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture) & "' and '" & EndOfDay(endDate).ToString("MM-dd-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'"
        Dim orderStr = "order by "
        If projGrpByAcctMgr Then
            orderStr &= "AcctMgr, AcctMgrID, "
        End If
        Dim useFields = New Dictionary(Of String, String) From {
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

        Select Case projectPrimarySortText
            Case "Due Date", "Received Date", "Promised Date", "Account Number"

            Case Else
                orderStr &= "GroupLabel, "
        End Select
        orderStr &= useFields(projectPrimarySortText) & ", GroupID, " & useFields(projectSecondarySortText)

        Dim ds = New dsDueDate
        Dim filter = If(filterStr = String.Empty, String.Empty, " and " & filterStr)
        DTable(String.Format(GetReportSQLScript("DueDateReport.sql"), projectPrimarySortText, filter, orderStr, Convert.ToInt32(projectIncludeAcctNumber)), ds.full)
        filter = If(filterStr = "", "", " where " & filterStr)

        Dim completed = If(showCompletedItems, "0,1", "0")
        If Not hideWorkList Then DTable(String.Format(GetReportSQLScript("DueDateWorkList.sql"), completed, filter), ds.worklist)
        If Not hideMissingInfo Then DTable(String.Format(GetReportSQLScript("DueDateMissingInfo.sql"), completed, filter), ds.missinginfo)
        If Not hideBudgetInfo Then DTable(String.Format(GetReportSQLScript("DueDateBudget.sql"),
                                          String.Format(GetReportSQLScript("ProjectBudgetReportBase.sql"),
                                                        GetReportSQLScript("Core_Billings.sql"), String.Empty, String.Empty, 0)), ds.budget)
        If Not hideProjectNotes Then DTable(String.Format(GetReportSQLScript("DueDateProjectNotes.sql"), completed, filter), ds.notes)

        Dim projCheckListInfoDS = New dsChecklist()
        If projectIncludeChecklist Then DTable(String.Format(GetReportSQLScript("DueDateProjectChecklist.sql"), completed, filter), projCheckListInfoDS.Checklist)

        Dim projCheckListInfoDS2 = New dsChecklist()
        If projectIncludeChecklist Then DTable(String.Format(GetReportSQLScript("DueDateCurrentStatusChecklist.sql"), If(filterStr = String.Empty, String.Empty, " and " & filterStr)), projCheckListInfoDS2.Checklist)

        Dim report As New rptDueDateFullDetail
        Dim holder As New ReportDataHolder(ds, report)
        Dim p = New CrystalParams(True, True, companyName, version)

        If officeIDsSelectedCount = 1 Then
            p.ChangeParameter("CompanyName", newCompanyName, "")
        End If
        p.AddNew("StartDate", beginDate, "")
        p.AddNew("EndDate", endDate, "")
        p.AddNew("GrpByAcctMgr", projGrpByAcctMgr, "")
        p.AddNew("SortHeader", projectPrimarySortText & ", " & projectSecondarySortText, "")
        p.AddNew("HideWorkList", hideWorkList, "")
        p.AddNew("HideBudget", hideBudgetInfo, "")
        p.AddNew("HideNotes", hideProjectNotes, "")
        p.AddNew("HideMissingInfo", hideMissingInfo, "")
        p.AddNew("OneAcctMgrPerPage", projOneAcctMgrPerPage, "")
        p.AddNew("OneProjectPerPage", oneProjectPerPage, "")
        p.AddNew("ShowBillings", (billingInvoiceRight AndAlso Not projHideProfitAnalysis), "rptDueDateBudgetSub.rpt")
        p.AddNew("ShowCost", (showProjectCostRight AndAlso Not projHideProfitAnalysis), "rptDueDateBudgetSub.rpt")
        p.AddNew("HideDollarAmounts", projHideDollarAmounts, "rptDueDateBudgetSub.rpt")
        p.AddNew("IncludeCheckList", projectIncludeChecklist, "rptDueDateWorkListSub.rpt")
        p.AddNew("IncludeCheckList", projectIncludeChecklist, "")
        p.AddNew("FilterLink", 1, "")
        p.AddNew("CustomName", customName, "")

        Dim promisedDateStr As String
        If promisedDateBegin <> #1/1/1970# AndAlso promisedDateEnd <> #1/1/1970# Then
            promisedDateStr = "Between " & promisedDateBegin & " and " & promisedDateEnd
        ElseIf promisedDateBegin <> #1/1/1970# Then
            promisedDateStr = "After " & promisedDateBegin
        ElseIf promisedDateEnd <> #1/1/1970# Then
            promisedDateStr = "Before " & promisedDateEnd
        Else
            promisedDateStr = All
        End If

        Dim receivedDateStr As String
        If receivedDateBegin <> #1/1/1970# AndAlso receivedDateEnd <> #1/1/1970# Then
            receivedDateStr = "Between " & receivedDateBegin & " and " & receivedDateEnd
        ElseIf receivedDateBegin <> #1/1/1970# Then
            receivedDateStr = "After " & receivedDateBegin
        ElseIf receivedDateEnd <> #1/1/1970# Then
            receivedDateStr = "Before " & receivedDateEnd
        Else
            receivedDateStr = All
        End If

        AddFilterParams(p, "rptFilterLandscapeSub.rpt",
                        "Account Manager", accountManagerText, "Contact", companyText,
                        "Assignment", assignmentText, "Billing Manager", billingManagerText,
                        "Assigned Staff", assignedStaffText, "Location", locationText,
                        "Project Manager", projectManagerText, "Received", receivedDateStr,
                        "Promised", promisedDateStr, "Project Lead", projectLeadText,
                        "", "", "", "")

        Dim emptyData = New EmptyData
        DTable("select 1 as ID1", emptyData.Table1)

        Dim groupLabelOverRide As String = String.Empty
        Select Case projectPrimarySortText
            Case "Due Date"
                If beginDate.Date = endDate.Date AndAlso beginDate <> #1/1/1970# AndAlso endDate <> #1/1/1970# Then
                    groupLabelOverRide = beginDate.ToString("MMMM d, yyyy")
                End If
            Case "Received Date"
                If receivedDateBegin.Date = receivedDateEnd.Date AndAlso receivedDateBegin <> #1/1/1970# AndAlso receivedDateEnd <> #1/1/1970# Then
                    groupLabelOverRide = receivedDateBegin.ToString("MMMM d, yyyy")
                End If
            Case "Promised Date"
                If promisedDateBegin.Date = promisedDateEnd.Date AndAlso promisedDateBegin <> #1/1/1970# AndAlso promisedDateEnd <> #1/1/1970# Then
                    groupLabelOverRide = promisedDateBegin.ToString("MMMM d, yyyy")
                End If
        End Select
        p.AddNew("GroupLabelOverride", groupLabelOverRide, "")
        holder.SetParams(p)

        If Not hideBudgetInfo Then
            Dim report2 = holder.Report.Subreports("rptDueDateBudgetSub.rpt")
            Dim billingInvoice = billingInvoiceRight AndAlso Not projHideProfitAnalysis
            Dim projectCost = showProjectCostRight AndAlso Not projHideProfitAnalysis
            If Not billingInvoice Then
                Elements(report2, "#lblBillings").Suppress(True)
            End If
            If Not projectCost Then
                Elements(report2, "#lblCost").Suppress(True)
            End If
            If Not projectCost OrElse Not billingInvoice Then
                Elements(report2, "#lblProfitabilityCategory, #boxProfitabilityCategory, #lblProfitPercent, #lblProfitAmount").Suppress(True)
            End If
            If Not projectCost AndAlso Not billingInvoice Then
                Elements(report2, "#lblProfitCategory, #boxProfitCategory").Suppress(True)
                Elements(report2, "line, .header, .footer").Grow(-3990)
            End If
            If projHideDollarAmounts Then
                Elements(report2, ".lblDollar").Suppress(True)
            End If
        End If

        holder.SetSubReportDataSource("rptFilterLandscapeSub.rpt", emptyData)
        holder.SetSubReportDataSource("rptDueDateWorkListSub.rpt", ds)
        holder.SetSubReportDataSource("rptDueDateMissingInfoSub.rpt", ds)
        holder.SetSubReportDataSource("rptDueDateBudgetSub.rpt", ds)
        holder.SetSubReportDataSource("rptDueDateProjectNoteSub.rpt", ds)
        holder.SetSubReportDataSource("rptChecklistSub.rpt", projCheckListInfoDS)
        holder.SetSubReportDataSource("rptChecklistSub.rpt - 01", projCheckListInfoDS2)

        Return holder
    End Function
    Public Function LoadCurrentStatusReport(ByVal projectPrimarySortText As String, ByVal projectSecondarySortText As String, ByVal projectIncludeAcctNumber As Boolean, ByVal accountManagerIDs As String, ByVal companyIDs As String, ByVal assignmentIDs As String,
                                            ByVal showUnprocessedProjects As Boolean, ByVal showUnprocessedProjectsVisible As Boolean,
                                            ByVal billingManagerIDs As String, ByVal projectManagerIDs As String, ByVal assignedStaffIDs As String, ByVal locationIDs As String, ByVal years As String, ByVal typeIDs As String,
                                            ByVal officeIDs As String, ByVal projectLeadIDs As String, ByVal dioOperatorSelectedIndex As Integer, ByVal nDIODays As String, ByVal asOfToday As Boolean, ByVal beginDate As Date, ByVal endDate As Date,
                                            ByVal projectGrpByAcctMgr As Boolean, ByVal companyName As String, ByVal version As String, ByVal officeIDsSelectedCount As Integer, ByVal newCompanyName As String, customName As String, ByVal hideProjectNotes As Boolean) As ReportDataHolder
        Dim sql = GetStatusSQL(projectIncludeAcctNumber, accountManagerIDs, companyIDs, assignmentIDs,
                                            showUnprocessedProjects, showUnprocessedProjectsVisible,
                                            billingManagerIDs, projectManagerIDs, assignedStaffIDs, locationIDs, years, typeIDs,
                                            officeIDs, projectLeadIDs, dioOperatorSelectedIndex, nDIODays, asOfToday, beginDate, endDate,
                                            projectPrimarySortText, projectSecondarySortText, projectGrpByAcctMgr)

        Dim ds = New rptAssignmentDS
        DTable(sql, ds.AssignmentReportTable)
        Dim r = New rptStatus
        Dim holder = New ReportDataHolder(ds, r)
        Dim p = New CrystalParams(True, True, companyName, version)
        If officeIDsSelectedCount = 1 Then
            p.ChangeParameter("CompanyName", newCompanyName, "")
        End If
        If asOfToday Then
            p.AddNew("DateHeader", "As of " & DateTime.Now.ToString("MMMM d, yyyy"), "")
        Else
            p.AddNew("DateHeader", beginDate.ToString("MMMM d, yyyy") & " to " & endDate.ToString("MMMM d, yyyy"), "")
        End If
        p.AddNew("Group", projectPrimarySortText, "")
        p.AddNew("SortByHeader", projectPrimarySortText & ", " & projectSecondarySortText, "")
        p.AddNew("GrpByAcctMgr", projectGrpByAcctMgr, "")
        p.AddNew("CustomName", customName, "")

        'Project Notes
        If hideProjectNotes Then
            holder.Report.ReportDefinition.Sections("Section3").SectionFormat.EnableSuppress = True
        End If

        holder.SetParams(p)
        OrderStatusColumns(holder.Report, projectPrimarySortText, projectSecondarySortText)
        Return holder
    End Function

#End Region

End Module
