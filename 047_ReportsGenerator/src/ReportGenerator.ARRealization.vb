Imports System.Data.SqlClient
Imports NDA = LinqLayer.LinqDataLayer
Imports ReportsGenerator.CrystalParams
Imports CrystalDecisions.CrystalReports.Engine
Imports System.IO
Imports xReport = System.Xml.Linq.XElement
Imports LinqLayer

Partial Public Module ReportGenerator

    Public Function LoadARRealizationSummary(ByVal beginDate As Date, ByVal endDate As Date,
                                        ByVal primarySortByText As String, ByVal billingMgrText As String, ByVal acctMgrText As String,
                                        ByVal accountMgrSelectedCount As Integer, ByVal accountMgrIDs As String,
                                        ByVal billingMgrSelectedCount As Integer, ByVal billingMgrIDs As String,
                                        ByVal contactSelectedCount As Integer, ByVal contactIDs As String,
                                        ByVal officeIDsSelectedCount As Integer, ByVal officeIDs As String,
                                        ByVal grpByAcctMgr As Boolean, ByVal companyName As String, ByVal version As String,
                                        ByVal newCompanyName As String, ByVal titleInFooter As Boolean, ByVal oneAcctMgrPerPage As Boolean,
                                        ByVal customName As String) As ReportDataHolder

        Dim sql As String = String.Format(ReportsGenerator.GetReportSQLScript("ARRealizationSummaryReport.sql"), beginDate.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture), EndOfDay(endDate).ToString("MM-dd-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture), primarySortByText)

        Dim where As String = " where 1 = 1 "
        If accountMgrSelectedCount > 0 Then
            where &= " and C.fldAssignedEmpID in (" & accountMgrIDs & ")"
        End If

        If billingMgrSelectedCount > 0 Then
            where &= " and C.fldBillingManagerID in (" + billingMgrIDs + ")"
        End If

        If contactSelectedCount > 0 Then
            where &= " and C.fldContactID IN (" & contactIDs & ")"
        End If

        If officeIDsSelectedCount > 0 Then
            where &= " and isnull( C.fldCompanyID, 0 ) in (" & officeIDs & ")"
        End If

        sql &= where & " group by I.fldInvoiceContactID, E.fldEmployeeID "

        Dim orderBy As String = " order by "
        If grpByAcctMgr Then
            orderBy &= "isnull( min(E.fldSortOrder), 999999 ), min(E.FullName), E.fldEmployeeID, "
        End If

        If primarySortByText = "Account Number" Then
            orderBy &= "isnull(nullif( min(C.fldAccountNumber), '' ), 'zzzzzz' ), min(C.fldCompanyName), "
        Else
            orderBy &= "min(C.fldCompanyName), "
        End If

        orderBy &= " I.fldInvoiceContactID "
        sql &= orderBy

        Dim ar As New dsARRealization()
        LinqLayer.ScalarConnection.DTable(sql, ar.ARRealization)

        Dim report As New rptARRealizationSummary
        Dim holder As New ReportDataHolder(ar, report)

        Dim params As New CrystalParams(True, True, companyName, version)
        If officeIDsSelectedCount = 1 Then
            params.ChangeParameter("CompanyName", newCompanyName)
        End If

        params.AddNew("StartDate", beginDate)
        params.AddNew("EndDate", endDate)
        params.AddNew("TitleInFooter", titleInFooter)
        params.AddNew("GroupByAcctMgr", grpByAcctMgr)
        params.AddNew("OneAcctMgrPerPage", oneAcctMgrPerPage)
        params.AddNew("CustomName", customName)
        params.AddNew("BillingManager", billingMgrText)
        params.AddNew("AccountManager", acctMgrText)
        holder.SetParams(params)

        Return holder
    End Function
    Public Function LoadARRealizationPartial(ByVal beginDate As Date, ByVal endDate As Date,
                                        ByVal primarySortByText As String, ByVal billingMgrText As String, ByVal acctMgrText As String,
                                        ByVal accountMgrSelectedCount As Integer, ByVal accountMgrIDs As String,
                                        ByVal billingMgrSelectedCount As Integer, ByVal billingMgrIDs As String,
                                        ByVal contactSelectedCount As Integer, ByVal contactIDs As String,
                                        ByVal officeIDsSelectedCount As Integer, ByVal officeIDs As String,
                                        ByVal grpByAcctMgr As Boolean, ByVal companyName As String, ByVal version As String,
                                        ByVal newCompanyName As String, ByVal titleInFooter As Boolean, ByVal oneAcctMgrPerPage As Boolean,
                                        ByVal customName As String) As ReportDataHolder

        Dim sql As String = String.Format(ReportsGenerator.GetReportSQLScript("ARRealizationPartialReport.sql"), beginDate.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture), EndOfDay(endDate).ToString("MM-dd-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture), primarySortByText)

        Dim where As String = " where 1 = 1 "
        If accountMgrSelectedCount > 0 Then
            where &= " and C.fldAssignedEmpID in (" & accountMgrIDs & ")"
        End If

        If billingMgrSelectedCount > 0 Then
            where &= " and C.fldBillingManagerID in (" + billingMgrIDs + ")"
        End If

        If contactSelectedCount > 0 Then
            where &= " AND C.fldContactID IN (" & contactIDs & ")"
        End If

        If officeIDsSelectedCount > 0 Then
            where &= " and isnull( C.fldCompanyID, 0 ) in (" & officeIDs & ")"
        End If

        sql &= where

        Dim orderBy As String = " order by "
        If grpByAcctMgr Then
            orderBy &= "isnull( E.fldSortOrder, 999999 ), E.FullName, E.fldEmployeeID, "
        End If

        If primarySortByText = "Account Number" Then
            orderBy &= "isnull(nullif( C.fldAccountNumber, '' ), 'zzzzzz' ), C.fldCompanyName, "
        Else
            orderBy &= "C.fldCompanyName, "
        End If

        orderBy &= " C.fldContactID, I.fldInvoiceNumber "
        sql &= orderBy

        Dim ar As New dsARRealization()
        LinqLayer.ScalarConnection.DTable(sql, ar.ARRealization)

        Dim report As New rptARRealizationPartial
        Dim holder As New ReportDataHolder(ar, report)

        Dim params As New CrystalParams(True, True, companyName, version)
        If officeIDsSelectedCount = 1 Then
            params.ChangeParameter("CompanyName", newCompanyName)
        End If

        params.AddNew("StartDate", beginDate)
        params.AddNew("EndDate", endDate)
        params.AddNew("TitleInFooter", titleInFooter)
        params.AddNew("GroupByAcctMgr", grpByAcctMgr)
        params.AddNew("OneAcctMgrPerPage", oneAcctMgrPerPage)
        params.AddNew("CustomName", customName)
        params.AddNew("BillingManager", billingMgrText)
        params.AddNew("AccountManager", acctMgrText)
        holder.SetParams(params)

        Return holder
    End Function
    Public Function getBillingStatementsQuery(ByVal statmentFilterType As BillinStatementType, ByVal statmentFilterString As String, ByVal accountMgrString As String, ByVal billingMgrString As String,
                                       ByVal beginDate As Date, ByVal endDate As Date, ByVal includeRetainer As Boolean, ByVal sortby As String, ContactFilter As String, ShowAppliedDetail As Boolean, officeIDString As String) As String

        Dim filterString As String = ""
        Select Case statmentFilterType
            Case BillinStatementType.Current
                filterString &= statmentFilterString
            Case BillinStatementType.WithBeginningBalance
                filterString &= " and Filters.HasBalance = 1 "
            Case BillinStatementType.WithBeginningBalanceAndNoActivity
                filterString &= " and Filters.HasBalance = 1 and Filters.HasActivity = 0 "
            Case BillinStatementType.WithNonZeroBalanceOrCurrentActivity
                filterString &= " and ( Filters.HasBalance = 1 or Filters.HasActivity = 1 ) "
            Case BillinStatementType.WithNonZeroBalance
                filterString &= " and round( a.total, 2 ) != 0 "
            Case BillinStatementType.WithInvoiceWithinNDays
                Dim startDate As String = statmentFilterString
                For Each c As Char In startDate
                    If startDate(0) = "0" Then
                        startDate = startDate.Remove(0, 1)
                    End If
                Next
                If Not startDate = "" Then
                    filterString &= String.Format(" and C.fldContactID NOT IN (SELECT fldInvoiceContactID FROM tblInvoice WHERE fldInvoiceTypeNewID <> 10 AND DATEDIFF(d, fldInvoiceDate, @end) <= {0} group by fldInvoiceContactID)", startDate)
                End If
            Case BillinStatementType.WithBalanceGreaterThan
                Dim beginningBalance As String = statmentFilterString

                If (beginningBalance = CStr(30)) Then
                    filterString &= String.Format(" and a.p2 + a.p3 + a.p4 > 0")

                ElseIf (beginningBalance = CStr(60)) Then
                    filterString &= String.Format(" and a.p3 + a.p4 > 0")

                ElseIf (beginningBalance = CStr(90)) Then
                    filterString &= String.Format(" and a.p4 > 0")
                End If
        End Select

        filterString &= accountMgrString & billingMgrString & officeIDString

        Dim aging As String = LinqLayer.Aging.GetSql(endDate, includeRetainer, "@aging", "")
        Dim bf As String = LinqLayer.Aging.GetSql(beginDate.AddDays(-1), includeRetainer, "@balfwd", "")

        Dim orderBy As String = " order by "
        Select Case sortby
            Case "File As"
                orderBy &= "C.fldCompanyName, "
            Case "Account Number"
                orderBy &= "isnull(nullif( C.fldAccountNumber, '' ), 'zzzzzz' ), C.fldCompanyName, "
            Case Else
                orderBy &= "C.fldPrintAs, "
        End Select

        orderBy &= "C.fldContactID, IsBalFwd desc, TransDate, TransOrder, UniqueID, fldTimeCardDate "

        Return String.Format(ReportsGenerator.GetReportSQLScript("BillingStatementsReport.sql"), aging, bf, beginDate.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture), EndOfDay(endDate).ToString("MM-dd-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture), Convert.ToInt32(includeRetainer), Convert.ToInt32(ShowAppliedDetail), ContactFilter, If(ContactFilter = "", "--", ""), filterString & orderBy)

    End Function
    Public Function LoadWIPSummaryReport(accountMgrIDs As String, billingMgrIDs As String, workCodeIDs As String, departmentIDs As String, staffIDs As String, officeIDs As String, projectTypeIDs As String, contactIDs As String, grpByBillingGrpMembers As Boolean, beginDate As DateTime, endDate As DateTime, companyName As String, version As String, officeIDsSelectedCount As Integer, newCompanyName As String, accountMgrText As String, billingMgrText As String, companyText As String, departmentText As String, staffText As String, workCodeText As String, includeExpenses As Boolean, customName As String, titleInFooter As Boolean) As ReportDataHolder
        Dim mainDataSet As New dsWIP
        LoadWIPSummaryData(mainDataSet, 1, accountMgrIDs, billingMgrIDs, workCodeIDs, departmentIDs, staffIDs, officeIDs, projectTypeIDs, contactIDs, grpByBillingGrpMembers, beginDate, endDate)

        Dim report As New rptWIPSummary
        Dim reportHolder As New ReportDataHolder(mainDataSet, report)

        Dim params As New CrystalParams(True, True, companyName, version)
        If officeIDsSelectedCount = 1 Then
            params.ChangeParameter("CompanyName", newCompanyName)
        End If

        params.AddNew("StartDate", beginDate)
        params.AddNew("EndDate", endDate)
        Dim prefix = If(beginDate = #1/1/1970#, "As of ", beginDate & " to ")
        Dim dateString = prefix & endDate
        params.AddNew("DateHeader", dateString)
        params.AddNew("AcctMgr", accountMgrText)
        params.AddNew("BillMgr", billingMgrText)
        params.AddNew("Company", companyText)
        params.AddNew("Department", departmentText)
        params.AddNew("Staff", staffText)
        params.AddNew("WorkCode", workCodeText)
        params.AddNew("IncludeExpenses", includeExpenses)
        params.AddNew("CustomName", customName)
        reportHolder.SetParams(params)
        If Not titleInFooter Then ReportTools.Elements(reportHolder.Report, "#Text15, #DateHeader2").Suppress(True)

        Return reportHolder
    End Function
End Module
