Imports LinqLayer
Imports System.Data.SqlClient
Imports System.Linq.Expressions
Imports System.Text.RegularExpressions
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports NodaTime

Partial Public Module ReportGenerator

#Region "Constants"
#End Region

#Region "Staff Activity Report"

    Public Function LoadStaffActivityReport(ByVal includeAcctNumber As Boolean, ByVal filterDateBySelectedIndex As Integer, _
            ByVal beginDate As DateTime, ByVal endDate As DateTime, _
            ByVal staffToDos As Boolean, ByVal staffCalls As Boolean, ByVal staffProjects As Boolean, _
            ByVal staffSchedule As Boolean, ByVal staffTimeCards As Boolean, ByVal staffNotes As Boolean, _
            ByVal staffAssignments As Boolean, ByVal staffDocuments As Boolean, _
            ByVal staffIDs As String, ByVal projectIDs As String, ByVal contactIDs As String, _
            ByVal assignedByIDs As String, ByVal contactTypeIDs As String, ByVal entityTypeIDs As String, _
            ByVal professionIDs As String, ByVal contactGroupIDs As String, ByVal includeCompleted As Boolean, _
            ByVal officeIDs As String, ByVal accountManagerIDs As String, ByVal priorityIDs As String, ByVal eventTypeIDs As String, _
            ByVal searchNotes As Boolean, ByVal searchNotesForText As String, ByVal grpByAcctMgr As Boolean, _
            ByVal StaffSortByText As String, ByVal showLastTimeStampOnly As Boolean, ByVal companyName As String, ByVal version As String, _
            ByVal officeIDSelectedCount As Integer, ByVal newCompanyName As String, ByVal assignedByText As String, ByVal staffText As String, _
            ByVal projectText As String, ByVal companyNameText As String, ByVal showNotesResuls As Boolean, ByVal oneAcctMgrPerPage As Boolean, _
            ByVal includeChecklist As Boolean, customName As String, ByVal showCompletedDate As Boolean, ByVal hideBudget As Boolean) As ReportDataHolder

        Dim sql As String = String.Format(GetReportSQLScript("StaffActivityReport.sql"), Convert.ToInt32(includeAcctNumber))


        If filterDateBySelectedIndex = 1 Then
            sql &= String.Format("where dbo.RegexDateMatch(notes, '{0} 00:00:00', '{1}') = 1 ", beginDate.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture), EndOfDay(endDate).ToString("MM-dd-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture))
        ElseIf filterDateBySelectedIndex = 2 Then
            sql &= String.Format("where isnull(completed_date, '1/1/1970') between '{0} 00:00:00' and '{1}'", beginDate.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture), EndOfDay(endDate).ToString("MM-dd-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture))
        Else
            sql &= " where activity_date between '" & beginDate.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture) & " 00:00:00' and '" & EndOfDay(endDate).ToString("MM-dd-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "' "
        End If
        Dim evnt As String = String.Empty
        If staffToDos Then evnt &= " or event_type_id = " & ScheduleEvents.ToDo
        If staffCalls Then evnt &= " or event_type_id = " & ScheduleEvents.Call_Renamed
        If staffProjects Then evnt &= " or event_type_id = " & ScheduleEvents.Project
        If staffSchedule Then evnt &= " or event_type_id = " & ScheduleEvents.Schedule
        If staffTimeCards Then evnt &= " or event_type_id = " & ScheduleEvents.TimeCard 'TimeCards
        If staffNotes Then evnt &= " or event_type_id = " & ScheduleEvents.Note
        If staffAssignments Then evnt &= " or event_type_id = " & ScheduleEvents.Assignment
        If staffDocuments Then evnt &= " or event_type_id = " & ReportGenerator.REVIEW_EVENT
        If evnt <> String.Empty Then
            evnt = " and (" & evnt.Substring(3) & ") "
            sql &= evnt
        End If

        sql &= If(staffIDs <> String.Empty, ToSQL("employee_id", staffIDs, " and "), String.Empty)
        sql &= If(projectIDs <> String.Empty, ToSQL("p.fldProjectDescriptionID", projectIDs, " and "), String.Empty)
        sql &= If(contactIDs <> String.Empty, ToSQL("contact_id", contactIDs, " and "), String.Empty)
        sql &= If(assignedByIDs <> String.Empty, ToSQL("a.assigned_by_id", assignedByIDs, " and "), String.Empty)
        sql &= If(contactTypeIDs <> String.Empty, ToSQL("c.fldContactTypeID", contactTypeIDs, " and "), String.Empty)

        sql &= If(entityTypeIDs <> String.Empty, ToSQL("c.fldEntityTypeID", entityTypeIDs, " and "), String.Empty)
        sql &= If(professionIDs <> String.Empty, ToSQL("c.fldProfessionID", professionIDs, " and "), String.Empty)

        sql &= contactGroupIDs
        If includeCompleted = False Then sql &= " and isnull( completed, 0 ) = 0 "
        sql &= If(officeIDs <> String.Empty, ToSQL("c.fldCompanyID", officeIDs, " and "), String.Empty)
        sql &= If(officeIDs <> String.Empty, ToSQL("e1.fldCompanyID", officeIDs, " and "), String.Empty)
        sql &= If(accountManagerIDs <> String.Empty, ToSQL("e3.fldEmployeeID", accountManagerIDs, " and "), String.Empty)
        sql &= If(priorityIDs <> String.Empty, ToSQL("isnull(a.fldPriority, 3)", priorityIDs, " and "), String.Empty)

        sql &= If(eventTypeIDs <> String.Empty, ToSQL("a.EventTypeID", eventTypeIDs, " and "), String.Empty)

        If searchNotes AndAlso searchNotesForText <> String.Empty Then sql &= String.Format("  and (Notes like '%{0}%' or [description] like '%{0}%')", searchNotesForText.Replace("'", "''"))
        Dim SortProperty() As String = {}

        sql &= vbCrLf & " order by "
        If grpByAcctMgr Then
            sql &= "isnull( e3.fldSortOrder, 999999 ), acct_mgr, acct_mgr_id, "
        End If
        Select Case StaffSortByText
            Case "Contact"
                SortProperty = {".contact", ".activity", ".date", ".description", ".project", ".staff", ".assignedby", "#Priority1"}
                sql &= "contact, activity_type, activity_date, description, project, employee, assigned_by, priority "
            Case "Date"
                SortProperty = {".date", ".activity", ".description", ".project", ".staff", ".assignedby", ".contact", "#Priority1"}
                sql &= "activity_date, activity_type, description, project, employee, assigned_by, contact, priority "
            Case "Staff"
                SortProperty = {".staff", ".activity", ".date", ".description", ".project", ".assignedby", ".contact", "#Priority1"}
                sql &= "employee, activity_type, activity_date, description, project, assigned_by, contact, priority "
            Case "Project"
                SortProperty = {".project", ".activity", ".date", ".description", ".staff", ".assignedby", ".contact", "#Priority1"}
                sql &= "project, activity_type, activity_date, description, employee, assigned_by, contact, priority "
            Case "Assigned By"
                SortProperty = {".assignedby", ".activity", ".date", ".description", ".project", ".staff", ".contact", "#Priority1"}
                sql &= "assigned_by, activity_type, activity_date, description, project, employee, contact, priority"
            Case "Priority"
                SortProperty = {"#Priority1", ".activity", ".date", ".description", ".project", ".staff", ".assignedby", ".contact"}
                sql &= "priority, activity_type, activity_date, description, project, employee, assigned_by, contact "
            Case Else
                SortProperty = {".activity", ".date", ".description", ".project", ".staff", ".assignedby", ".contact", "#Priority1"}
                sql &= "activity_type, activity_date, description, project, employee, assigned_by, contact, priority "
        End Select

        Dim ds As New dsStaffActivity

        LinqLayer.ScalarConnection.DTable(sql, ds.activity)
        Dim removeThese As New List(Of DataRow)
        If showLastTimeStampOnly Then
            For Each r As DataRow In ds.activity.Rows
                Dim createdOn As Object = Nothing
                Dim parseStr As String = nz(r("Notes"), String.Empty)
                If parseStr <> String.Empty Then
                    Dim matches As MatchCollection = Regex.Matches(parseStr, "\s{2,}")
                    Dim splitList As New List(Of String)
                    Dim startIndex As Integer = 0
                    For Each m As Match In matches
                        splitList.Add(parseStr.Substring(startIndex, m.Index - startIndex))
                        startIndex += splitList.Last.Length + m.Length
                    Next
                    If startIndex < parseStr.Length Then splitList.Add(parseStr.Substring(startIndex))

                    Dim newList As New List(Of String)
                    For Each item As String In splitList
                        If Regex.IsMatch(item, ": [0-1]?[0-9]/[0-3]?[0-9]/[0-9]{2,4} [0-1]?[0-9]:[0-9]{2}:[0-9]{2} (AM|PM)") Then
                            newList.Add(item)
                        End If
                    Next

                    createdOn = newList.Select(Function(n)
                                                   Dim m As Match = Regex.Match(n, "[0-1]?[0-9]/[0-3]?[0-9]/[0-9]{2,4} [0-1]?[0-9]:[0-9]{2}:[0-9]{2} (AM|PM)")
                                                   Dim dateStr As String = n.Substring(m.Index, m.Length)
                                                   Dim dt As Date = DateTime.Parse(dateStr)

                                                   Return New With {.CreatedOn = dt, .Note = n}
                                               End Function).OrderByDescending(Function(x) x.CreatedOn).FirstOrDefault
                End If

                If createdOn IsNot Nothing Then
                    '1/29/2013
                    'If Note && searchText != String.Empty  then the note displayed in report should be note and the records displayed in the report should
                    'have notes which match the search criteria and should display that note not the recent note ( aka has nothing to do with notes but it is what it is)
                    '1/30/2013 - ticket #13-01-28-1778
                    If searchNotes AndAlso searchNotesForText <> String.Empty Then
                        If createdOn.Note.IndexOf(searchNotesForText, StringComparison.OrdinalIgnoreCase) < 0 Then
                            removeThese.Add(r)
                        End If
                    Else
                        r("Notes") = createdOn.Note
                    End If
                Else
                    removeThese.Add(r)
                End If
            Next
            For Each r In removeThese
                ds.activity.RemoveactivityRow(r)
            Next
        End If

        Dim rpt As New rptStaffActivity
        Dim rdh As New ReportDataHolder(ds, rpt)
        Dim Params As CrystalParams
        Params = New CrystalParams(True, True, companyName, version)
        If officeIDSelectedCount = 1 Then
            Params.ChangeParameter("CompanyName", newCompanyName)
        End If
        Params.AddNew("AssignedBy", assignedByText)
        Params.AddNew("Staff", staffText)
        Params.AddNew("Project", projectText)
        Params.AddNew("Company", companyNameText)
        Params.AddNew("Sort", StaffSortByText)
        Params.AddNew("StartDate", beginDate)
        Params.AddNew("EndDate", endDate)
        Params.AddNew("ShowNotes", If(showNotesResuls, showNotesResuls, showLastTimeStampOnly))
        Params.AddNew("GrpByAcctMgr", grpByAcctMgr)
        Params.AddNew("OneAcctMgrPerPage", oneAcctMgrPerPage)
        Params.AddNew("IncludeChecklist", includeChecklist)
        Params.AddNew("CustomName", customName)
        rdh.SetParams(Params)

        If showCompletedDate Then
            Elements(rdh.Report, "#fldDone").Suppress(True)
            Elements(rdh.Report, "#lblDone").Grow(150).Move(-150)
            Elements(rdh.Report, ".contact").Grow(-210)
            Elements(rdh.Report, ".budget").Move(-210)
            Elements(rdh.Report, ".subLine").Grow(-210)
        Else
            Elements(rdh.Report, "#fldCompletedDate").Suppress(True)
        End If
        If hideBudget Then
            Elements(rdh.Report, ".budget").Suppress(True)
            Elements(rdh.Report, ".description, .project").Grow(720)
            Elements(rdh.Report, ".contact").Grow(750)
        End If

        If Not showCompletedDate AndAlso hideBudget Then Elements(rdh.Report, ".description, .project").Grow(30)

        OrderBy(rdh.Report, SortProperty)

        'setup subreport
        sql = GetReportSQLScript("sqlChecklist.sql")

        Dim dsChecklist As New dsChecklist
        If includeChecklist Then LinqLayer.ScalarConnection.DTable(sql, dsChecklist.Checklist)
        rpt.Subreports("rptChecklistSub.rpt").SetDataSource(dsChecklist)

        Return rdh
    End Function

#End Region

#Region "Expense Report"
    Public Function LoadExpenseReport(ByVal beginDate As DateTime, ByVal endDate As DateTime, _
            ByVal employeeIDs As List(Of Integer), ByVal companyID As Integer, ByVal companyName As String, ByVal version As String) As ReportDataHolder

        Dim sql As String = String.Format(GetReportSQLScript("ExpenseReportTotals.sql"), _
            "where " & ToSQL("fldTimeCardEmployeeID", employeeIDs) & " and fldTimeCardDate between '" & Extentions.ToSQLShortDateFormat(beginDate) & "' and '" & Extentions.ToSQLShortDateFormat(endDate) & "'")


        Dim ds As New dsTimeSheet

        LinqLayer.ScalarConnection.DTable(sql, ds.expenses)

        Dim Params As CrystalParams = New CrystalParams(True, True, companyName, version)

        Params.AddNew("StartDate", beginDate)
        Params.AddNew("EndDate", endDate)

        Dim employeeName As String
        If employeeIDs.Count > 1 Then
            employeeName = ReportGenerator.Collection
        Else
            employeeName = nz(DLookup("FullName", "tblEmployees", "fldEmployeeID = " & employeeIDs.First), "")
        End If
        Params.AddNew("Employee", employeeName)
        Params.AddNew("SignatureNote", nz(DLookup("fldTimeCardNote", "tblMyCompanyInfo", "fldCompanyID = " & companyID), ""))

        Dim rpt As New rptMileageExpense
        Dim expensesSub As New DataSet
        Dim mileageSub As New DataSet
        For Each employeeID As Integer In employeeIDs
            expensesSub.Merge(GetRptTimeCardStaffExpenseData(employeeID, beginDate.Date, endDate.Date))
            mileageSub.Merge(GetRptTimeCardStaffMileageData(employeeID, beginDate.Date, endDate.Date))
        Next

        Dim rdh As New ReportDataHolder(ds, rpt)
        rdh.SetSubReportDataSource("rptTimeSheetStaffExpense.rpt", expensesSub)
        rdh.SetSubReportDataSource("rptTimeSheetStaffMileage.rpt", mileageSub)

        rdh.SetParams(Params)
        Return rdh

    End Function
#End Region

#Region "TimeSheet"

    Public Function LoadTimeSheetDetailReport(ByVal beginDate As DateTime, ByVal endDate As DateTime, ByVal employeeID As Integer, _
        ByVal totalByDate As Boolean, ByVal seperateNotes As Boolean, ByVal hideNotes As Boolean, ByVal showProjects As Boolean, _
        ByVal hideStartEnd As Boolean, ByVal calculateOverTime As Boolean, ByVal calculateType As Integer, _
        ByVal companyid As Integer, ByVal companyName As String, ByVal version As String) As ReportDataHolder

        Dim sql As String = " declare @beg as datetime set @beg = '" & beginDate.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture) & "'" & _
            " declare @end as datetime set @end = '" & endDate.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture) & "'" & _
            " declare @emp as int set @emp = " & employeeID & GetReportSQLScript("TimeSheetReport.sql")

        Dim ds As New dsTimeSheet
        LinqLayer.ScalarConnection.DTable(sql, ds.detail)

        Dim reg As Double = 0, over As Double = 0, doubleOver As Double = 0
        If calculateOverTime Then
            Dim i = 0, count = ds.detail.Rows.Count, CT As Integer = nz(calculateType, 0)
            Dim q = From x As dsTimeSheet.detailRow In ds.detail.Rows
                      Group By x.fldTimeCardDate Into Group
            For Each row In q
                i += 1
                Dim o As New OverTimeCalculator(employeeID, row.fldTimeCardDate, CT)
                For Each dr As dsTimeSheet.detailRow In row.Group
                    With dr
                        .Regular = o.NormalTime
                        .OverTime = o.OverTime
                        .DoubleOverTime = o.DoubleOverTime
                    End With
                Next
                reg += o.NormalTime
                over += o.OverTime
                doubleOver += o.DoubleOverTime
            Next
        End If


        Dim Params As CrystalParams = New CrystalParams(True, True, companyName, version)
        Params.AddNew("PeriodBegin", beginDate)
        Params.AddNew("PeriodEnd", endDate)
        Params.AddNew("Employee", nz(DLookup("FullName", "tblEmployees", "fldEmployeeID = " & employeeID), ""))
        Params.AddNew("Regular", reg)
        Params.AddNew("OverTime", over)
        Params.AddNew("DoubleOverTime", doubleOver)

        Params.AddNew("SignatureNote", nz(DLookup("fldTimeCardNote", "tblMyCompanyInfo", "fldCompanyID = " & companyid), ""))
        Params.AddNew("DateSubTotal", totalByDate)

        Dim rpt As New rptTimeSheetDetail
        Dim rdh As New ReportDataHolder(ds, rpt)
        rpt.Subreports("rptTimeSheetStaffExpense.rpt").SetDataSource(GetRptTimeCardStaffExpenseData(employeeID, beginDate, endDate))
        rpt.Subreports("rptTimeCardAllStaffPTO.rpt").SetDataSource(GetRptAllStaffPTOData(employeeID, beginDate, endDate))
        rpt.Subreports("rptTimeSheetStaffMileage.rpt").SetDataSource(GetRptTimeCardStaffMileageData(employeeID, beginDate, endDate))

        FormatTimeSheetDetailReport(rpt, seperateNotes, hideNotes, showProjects, hideStartEnd, calculateOverTime)

        rdh.SetParams(Params)

        Return rdh

    End Function

#End Region

End Module
