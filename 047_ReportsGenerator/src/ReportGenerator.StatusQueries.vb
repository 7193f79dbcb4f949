Imports System.Data.SqlClient
Imports Timeslips
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Windows.Forms
Imports NodaTime
Imports Timeslips.AuthenticationDB
Imports CrystalDecisions.Shared

Partial Public Module ReportGenerator


    Private Function getActivitiesWhere(ByVal activitiesCalls As Boolean, ByVal activitiesToDos As Boolean,
                                        ByVal activitiesProject As Boolean, ByVal activitiesSchedule As Boolean,
                                        ByVal activitiesTimeCards As Boolean, ByVal activitiesAssignments As Boolean,
                                        ByVal activitiesCompleted As Boolean, ByVal activitiesUncompleted As Boolean) As String

        Dim WhereClause As String = String.Empty

        If activitiesCalls Then
            WhereClause &= " OR a.Activity = 'Call'"
        End If

        If activitiesToDos Then
            WhereClause &= " OR a.Activity = 'To-Do'"
        End If

        If activitiesProject Then
            WhereClause &= " OR a.Activity = 'Project'"
        End If

        If activitiesSchedule Then
            WhereClause &= " OR a.Activity = 'Schedule'"
        End If

        If activitiesTimeCards Then
            WhereClause &= " OR a.Activity = 'Time Card'"
        End If

        If activitiesAssignments Then
            WhereClause &= " OR a.Activity = 'Assignment'"
        End If

        ' true = completed; false = not completed
        Dim completedWhere As String = String.Empty

        If activitiesCompleted Then
            completedWhere &= " OR isnull(a.Done, 0) = 1 "
        End If
        If activitiesUncompleted Then
            completedWhere &= " OR isnull(a.Done, 0) = 0 "
        End If

        If completedWhere <> String.Empty Then
            completedWhere = " AND (" & completedWhere.Substring(3) & ")"
        End If

        If WhereClause <> String.Empty Then WhereClause = " AND (" & WhereClause.Substring(3) & ")"

        WhereClause &= completedWhere

        Return WhereClause

    End Function

    Private Sub formatCompanyName(ByRef ds As DataSet)
        For Each row As DataRow In ds.Tables(0).Rows
            For Each col As DataColumn In ds.Tables(0).Columns
                If col.ColumnName = "fldCompanyName" Then
                    row(col) = StrConv(CStr(row(col)), VbStrConv.ProperCase)
                End If
            Next
        Next
    End Sub

    Private Function GetStatusSQL(ByVal projectIncludeAcctNumber As Boolean,
                                     ByVal accountManagerIDs As String,
                                     ByVal companyIDs As String,
                                     ByVal assignmentIDs As String,
                                     ByVal showUnprocessedProjects As Boolean,
                                     ByVal showUnprocessedProjectsVisible As Boolean,
                                     ByVal billingManagerIDs As String,
                                     ByVal projectManagerIDs As String,
                                     ByVal assignedStaffIDs As String,
                                     ByVal locationIDs As String,
                                     ByVal years As String,
                                     ByVal typeIDs As String,
                                     ByVal officeIDs As String,
                                     ByVal projectLeadIDs As String,
                                     ByVal dioOperatorSelectedIndex As Integer,
                                     ByVal nDIODays As String,
                                     ByVal asOfToday As Boolean,
                                     ByVal beginDate As Date,
                                     ByVal endDate As Date,
                                     ByVal projectPrimarySortText As String,
                                     ByVal projectSecondarySortText As String,
                                     ByVal projectGrpByAcctMgr As Boolean) As String

        Dim Result As String = String.Empty
        Result = String.Format(GetReportSQLScript("ProjectStatusReport"), Convert.ToInt32(projectIncludeAcctNumber))
        Dim projectWhere As String
        projectWhere = GetProjectSQLWhere(
                                "c.fldAssignedEmpID", accountManagerIDs, "ps.fldStatusEmployeeID", assignedStaffIDs, "p.CurrentStatusDescriptionID", assignmentIDs,
                                showUnprocessedProjects, showUnprocessedProjectsVisible, "c.fldBillingManagerID", billingManagerIDs, "c.fldContactID", companyIDs, "", "", "", "",
                                "ps.fldStatusLocationID", locationIDs, "c.fldCompanyID", officeIDs,
                                "p.StaffInChargeID", projectLeadIDs, "p.fldProjectEmployeeID", projectManagerIDs, "", #1/1/1970#, #1/1/1970#, "", #1/1/1970#, #1/1/1970#, "", "", "p.fldProjectDescriptionID", typeIDs, "p.fldProjectYear", years)
        projectWhere = "where 1 = 1" & If(projectWhere <> String.Empty, " and " & projectWhere, String.Empty)

        ' dio operator
        If dioOperatorSelectedIndex <> -1 Then
            projectWhere &= " and ISNULL(CASE WHEN ISNULL(p.fldProjectCompleted, 0) = 0 " _
                          & "THEN CASE ISNULL(P.fldProjectReceivedDate, '')WHEN '' " _
                          & "THEN DATEDIFF(DD, PS.fldStatusBeginDate, GETDATE()) " _
                          & "ELSE DATEDIFF(DD,p.fldProjectReceivedDate,GETDATE()) END " _
                          & "ELSE CASE ISNULL(P.fldProjectReceivedDate, '') WHEN '' " _
                          & "THEN DATEDIFF(DD, PS.fldStatusBeginDate, p.fldProjectCompleteDate) " _
                          & "ELSE DATEDIFF(DD,p.fldProjectReceivedDate,p.fldProjectCompleteDate) END END, 0)"
            If dioOperatorSelectedIndex = 0 Then
                projectWhere &= " < "
            ElseIf dioOperatorSelectedIndex = 1 Then
                projectWhere &= " = "
            Else
                projectWhere &= " > "
            End If
            Dim dioDays As Integer
            Integer.TryParse(nDIODays, dioDays)
            projectWhere &= dioDays.ToString()
        End If

        ' only current status
        projectWhere &= " AND ISNULL(P.fldProjectCompleted, 0) = 0" _
                      & " AND ISNULL(PS.fldStatusCompleted,0) = 0"

        ' date range or as of today
        If asOfToday Then
            projectWhere &= " AND ((ISNULL(PS.fldStatusBeginDate, '" & DateTime.Today.AddDays(1).ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & "') <= '" & DateTime.Today.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & "' " _
                              & "OR (PS.fldStatusBeginDate IS NULL)) "
        Else
            projectWhere &= " AND (((PS.fldStatusBeginDate >= '" & beginDate.Date.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture) & "'" _
                          & " AND PS.fldStatusBeginDate < '" & endDate.Date.AddDays(1).ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture) & "')" _
                          & " OR (PS.fldStatusBeginDate IS NULL)) "
        End If

        'showunprocessedanywhere 

        If showUnprocessedProjects Then
            ' show all the unprocessed anywhere from current status
            projectWhere &= " OR ISNULL(vPS.fldProjectStatusDesc, 'Unprocessed') = 'Unprocessed' "
        Else
            projectWhere &= " AND ISNULL(vPS.fldProjectStatusDesc, 'Unprocessed') <> 'Unprocessed' "
        End If
        projectWhere &= ")"

        Result &= projectWhere

        ' should add the order by at the very end...
        Dim projectOrderSQL As String = "fldCompanyName, ProjectDesc, ProjMgr, Staff, fldProjectStatusDesc, fldStatusBeginDate, WithStaff, fldLocationDesc, fldProjectReceivedDate, InOffice, fldPromisedDate, fldProjectDueDate, fldProjectID, fldProjectNoteDate"

        Dim prim As String = String.Empty
        Dim sec As String = String.Empty

        ' projectPrimarySortText
        Select Case projectPrimarySortText
            Case "Contact"
                prim = "c.fldCompanyName"
            Case "Account Number"
                prim = "isnull(nullif( fldAccountNumber, '' ), 'zzzzzz' )"
            Case "Project"
                prim = "ProjectDesc"
            Case "Project Manager"
                prim = "ProjMgr"
            Case "Assigned Staff"
                prim = "Staff"
            Case "Status"
                prim = "fldProjectStatusDesc"
            Case "Location"
                prim = "fldLocationDesc"
            Case "Status Date"
                prim = "fldStatusBeginDate"
            Case "Received Date"
                prim = "fldProjectReceivedDate"
            Case "Promised Date"
                prim = "fldPromisedDate"
            Case "Due Date"
                prim = "fldProjectDueDate"
        End Select

        Select Case projectSecondarySortText
            Case "Contact"
                sec = "c.fldCompanyName"
            Case "Account Number"
                sec = "isnull(nullif( fldAccountNumber, '' ), 'zzzzzz' )"
            Case "Project"
                sec = "ProjectDesc"
            Case "Project Manager"
                sec = "ProjMgr"
            Case "Assigned Staff"
                sec = "Staff"
            Case "Status"
                sec = "fldProjectStatusDesc"
            Case "Location"
                sec = "fldLocationDesc"
            Case "Status Date"
                sec = "fldStatusBeginDate"
            Case "Received Date"
                sec = "fldProjectReceivedDate"
            Case "Promised Date"
                sec = "fldPromisedDate"
            Case "Due Date"
                sec = "fldProjectDueDate"
        End Select

        projectOrderSQL = Reorder(projectOrderSQL, prim & "," & sec & ", ...")

        If projectGrpByAcctMgr Then
            projectOrderSQL = " AMgr.FullName, fldAssignedEmpID, " & projectOrderSQL
        End If

        projectOrderSQL = vbCrLf & " ORDER BY " & projectOrderSQL

        Result &= projectOrderSQL

        Return Result

    End Function

    Private Function GetProjectSQLWhere(Optional ByVal AccountMgrField As String = "", Optional ByVal AccountMgrIDs As String = "",
                                Optional ByVal AssignedStaffField As String = "", Optional ByVal AssignedStaffFieldIDs As String = "",
                                Optional ByVal AssignmentField As String = "", Optional ByVal AssignmentFieldIDs As String = "", Optional ByVal ShowUnprocessedProjects As Boolean = True, Optional ByVal ShowUnprocessedProjectsVisible As Boolean = False,
                                Optional ByVal BillingMgrField As String = "", Optional ByVal BillingMgrFieldIDs As String = "",
                                Optional ByVal CompanyField As String = "", Optional ByVal CompanyFieldIDs As String = "",
                                Optional ByVal ContactTypeField As String = "", Optional ByVal ContactTypeFieldIDs As String = "",
                                Optional ByVal EntityTypeField As String = "", Optional ByVal EntityTypeFieldIDs As String = "",
                                Optional ByVal LocationField As String = "", Optional ByVal LocationFieldIDs As String = "",
                                Optional ByVal OfficeField As String = "", Optional ByVal OfficeFieldIDs As String = "",
                                Optional ByVal ProjectLeadField As String = "", Optional ByVal ProjectLeadFieldIDs As String = "",
                                Optional ByVal ProjectMgrField As String = "", Optional ByVal ProjectMgrFieldIDs As String = "",
                                Optional ByVal PromisedDateField As String = "", Optional ByVal PromisedDateBegin As Date = #1/1/1970#, Optional ByVal PromisedDateEnd As Date = #1/1/1970#,
                                Optional ByVal ReceivedDateField As String = "", Optional ByVal ReceivedDateBegin As Date = #1/1/1970#, Optional ByVal ReceivedDateEnd As Date = #1/1/1970#,
                                Optional ByVal StaffField As String = "", Optional ByVal StaffFieldIDs As String = "",
                                Optional ByVal TypeField As String = "", Optional ByVal TypeFieldIDs As String = "",
                                Optional ByVal YearField As String = "", Optional ByVal YearFieldValues As String = "") As String

        Dim WhereClauses As New List(Of String)

        If AccountMgrField <> String.Empty AndAlso AccountMgrIDs <> String.Empty Then
            WhereClauses.Add(AccountMgrField & " in (" & AccountMgrIDs & ")")
        End If
        If AssignedStaffField <> String.Empty AndAlso AssignedStaffFieldIDs <> String.Empty Then
            WhereClauses.Add(AssignedStaffField & " in (" & AssignedStaffFieldIDs & ")")
        End If
        If AssignmentField <> String.Empty Then
            If AssignmentFieldIDs <> String.Empty Then WhereClauses.Add(AssignmentField & " in (" & AssignmentFieldIDs & ")")
            If Not ShowUnprocessedProjects Then
                If ShowUnprocessedProjectsVisible Then WhereClauses.Add(AssignmentField & " <> -1")
            End If
        End If
        If BillingMgrField <> String.Empty AndAlso BillingMgrFieldIDs <> String.Empty Then
            WhereClauses.Add(BillingMgrField & " in (" & BillingMgrFieldIDs & ")")
        End If
        If CompanyField <> String.Empty AndAlso CompanyFieldIDs <> String.Empty Then
            WhereClauses.Add(CompanyField & " in (" & CompanyFieldIDs & ")")
        End If
        If ContactTypeField <> String.Empty AndAlso ContactTypeFieldIDs <> String.Empty Then
            WhereClauses.Add(ContactTypeField & " in (" & ContactTypeFieldIDs & ")")
        End If
        If EntityTypeField <> String.Empty AndAlso EntityTypeFieldIDs <> String.Empty Then
            WhereClauses.Add(EntityTypeField & " in (" & EntityTypeFieldIDs & ")")
        End If
        If LocationField <> String.Empty AndAlso LocationFieldIDs <> String.Empty Then
            WhereClauses.Add(LocationField & " in (" & LocationFieldIDs & ")")
        End If
        If OfficeField <> String.Empty AndAlso OfficeFieldIDs <> String.Empty Then
            WhereClauses.Add(OfficeField & " in (" & OfficeFieldIDs & ")")
        End If
        If ProjectLeadField <> String.Empty AndAlso ProjectLeadFieldIDs <> String.Empty Then
            WhereClauses.Add(ProjectLeadField & " in (" & ProjectLeadFieldIDs & ")")
        End If
        If ProjectMgrField <> String.Empty AndAlso ProjectMgrFieldIDs <> String.Empty Then
            WhereClauses.Add(ProjectMgrField & " in (" & ProjectMgrFieldIDs & ")")
        End If
        If StaffField <> String.Empty AndAlso StaffFieldIDs <> String.Empty Then
            WhereClauses.Add(StaffField & " in (" & StaffFieldIDs & ")")
        End If
        If TypeField <> String.Empty AndAlso TypeFieldIDs <> String.Empty Then
            WhereClauses.Add(TypeField & " in (" & TypeFieldIDs & ")")
        End If
        If YearField <> String.Empty AndAlso YearFieldValues <> String.Empty Then
            WhereClauses.Add(YearField & " in (" & YearFieldValues & ")")
        End If

        Return String.Join(" and ", WhereClauses.ToArray)

    End Function

    Private Sub OrderStatusColumns(ByVal rpt As ReportDocument, ByVal projectPrimarySortText As String, ByVal projectSecondarySortText As String)

        Dim projectOrderCSV As String = "Company, Project, ProjMgr, Staff, Status, StatusDate, WithStaff, Location, Received, InOffice, Promised, Due"
        Dim prim As String = String.Empty
        Dim sec As String = String.Empty

        ' projectPrimarySortText
        Select Case projectPrimarySortText
            Case "Contact"
                prim = "Company"
            Case "Account Number"
                prim = "Company"
            Case "Project"
                prim = "Project"
            Case "Project Manager"
                prim = "ProjMgr"
            Case "Assigned Staff"
                prim = "Staff"
            Case "Status"
                prim = "Status"
            Case "Location"
                prim = "Location"
            Case "Status Date"
                prim = "StatusDate"
            Case "Received Date"
                prim = "Received"
            Case "Promised Date"
                prim = "Promised"
            Case "Due Date"
                prim = "Due"
        End Select


        Select Case projectSecondarySortText
            Case "Contact"
                sec = "Company"
            Case "Account Number"
                sec = "Company"
            Case "Project"
                sec = "Project"
            Case "Project Manager"
                sec = "ProjMgr"
            Case "Assigned Staff"
                sec = "Staff"
            Case "Status"
                sec = "Status"
            Case "Location"
                sec = "Location"
            Case "Status Date"
                sec = "StatusDate"
            Case "Received Date"
                sec = "Received"
            Case "Promised Date"
                sec = "Promised"
            Case "Due Date"
                sec = "Due"
        End Select

        projectOrderCSV = Reorder(projectOrderCSV, prim & "," & sec & ", ...")
        SetColumnOrder(rpt, projectOrderCSV.Split(","c), 0, 120, Nothing)

    End Sub


End Module
