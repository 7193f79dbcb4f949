Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports LinqLayer
Imports QuerySuite.Utils
Imports sendmailsmtpclass
Imports System.IO

Partial Public Module ReportGenerator
    Public Const Collection As String = "(Collection)"
    Public Const All As String = "All"
    Public Const IXTEVEX_TITLE As String = "PelriNor Exchange Service™"
    Private Const newLine As String = vbNewLine
    Public Const nullDate As Date = #1/1/1970#

#Region " File Names "

    Public Const ARAgingSummaryFileName As String = "ARAging_Summary"
    Public Const ARAgingPartialFileName As String = "ARAging_Partial"
    Public Const ARReconciliationFullFileName As String = "ARReconciliation_Full"
    Public Const ARReconciliationPartialFileName As String = "ARReconciliation_Partial"
    Public Const ARReconciliationSummaryFileName As String = "ARReconciliation_Summary"
    Public Const ARReconciliationSummaryHideAppliedFileName As String = "ARReconciliation_Summary_HideApplied"
    Public Const ARRealizationSummaryFileName As String = "ARRealization_Summary"
    Public Const ARRealizationPartialFileName As String = "ARRealization_Partial"
    Public Const WIPFullReportFileName As String = "WIPReport_Full"
    Public Const WIPSummaryReportFileName As String = "WIPReport_Summary"
    Public Const WIPAgedSummaryReportFileName As String = "WIPAgedReport_Summary"
    Public Const WIPAgedSummaryDetailReportFileName As String = "WIPAgedReport_SummaryDetail"
    Public Const WIPReconciliationSummaryDetailReportFileName As String = "WIPReconciliationReport_SummaryDetail"
    Public Const WIPReconciliationDetailReportFileName As String = "WIPReconciliationReport_Partial"
    Public Const WIPReconciliationFullReportFileName As String = "WIPReconciliationReport_Full"
    Public Const InvoiceReconciliationSummaryDetailReportFileName As String = "InvoiceReconciliation_SummaryDetail"
    Public Const InvoiceReconciliationPartialReportFileName As String = "InvoiceReconciliation_Partial"
    Public Const InvoiceReconciliationFullReportFileName As String = "InvoiceReconciliation_Full"
    Public Const FullContactReportFileName As String = "FullContactReport"
    Public Const AddressBookReportFileName As String = "AddressBookReport"
    Public Const BillToContactsReportFileName As String = "BillToContactsReport"
    Public Const BirthdayListReportFileName As String = "BirthdayListReport"
    Public Const HiddenContactReportFileName As String = "HiddenContactReport"
    Public Const ProfessionReportFileName As String = "ProfessionReport"
    Public Const PhoneListingReportFileName As String = "PhoneListingReport"
    Public Const ContactListingReportFileName As String = "ContactListingReport"
    Public Const ContactActivityReportFileName As String = "ContactActivityReport"
    Public Const RolodexReportFileName As String = "RolodexReport"
    Public Const CustomFieldReportFileName As String = "CustomFieldReport"
    Public Const PortalContactsReportFileName As String = "PortalContactsReport"
    Public Const DueDatePartialReportFileName As String = "DueDateReport_Partial"
    Public Const DueDateFullReportFileName As String = "DueDateReport_Full"
    Public Const CurrentStatusReportFileName As String = "CurrentStatusReport"
    Public Const StaffActivityReportFileName As String = "StaffActivityReport"
    Public Const StaffTimeSheetReportFileName As String = "StaffTimeReport"

#End Region

#Region " Events "

    Public Const CALL_EVENT As Long = 1
    Public Const TODO_EVENT As Long = 2
    Public Const SCHD_EVENT As Long = 3
    Public Const STAT_EVENT As Long = 5
    Public Const ESTI_EVENT As Long = 6
    Public Const NOTE_EVENT As Long = 7
    Public Const PROJECT_EVENT As Long = 8
    Public Const TIMECARD_EVENT As Long = 9
    Public Const REVIEW_EVENT As Long = 17

#End Region

    ''' <summary>
    ''' groupCount and officeCount are set once, when the module is first touched, by counting rows
    ''' through Utility.DCount. They keep those values for the rest of the process, so offices or
    ''' groups added later are not reflected. groupCount treats a null companygroupid as 0, so it
    ''' only counts rows with a positive group id. officeCount passes an empty condition string.
    ''' </summary>
    Private groupCount As Integer = Utility.DCount("fldcompanyid", "tblmycompanyinfo2", "isnull(companygroupid, 0) > 0")
    Private officeCount As Integer = Utility.DCount("fldcompanyid", "tblmycompanyinfo", "")

#Region " Aging "

    ''' <summary>
    ''' Builds the summary aging report. The SQL comes from the ARAgingSummary.sql template, with
    ''' the aging subquery from LinqLayer.Aging.GetSql placed inside it. A bucket filter, the
    ''' caller's filter fragments and an ORDER BY are then appended. The query fills a dsARAging
    ''' dataset, and one of two Crystal layouts is picked by showContactInfo. That layout is
    ''' reshaped when extended aging is off and receives its parameters. The caller gets back a
    ''' ReportDataHolder that bundles the data, the layout and the parameters.
    ''' </summary>
    Public Function LoadARAgingSummary(ByVal endDate As Date, ByVal includeRetainer As Boolean, ByVal primarySortByText As String, ByVal showExtendedAging As Boolean, ByVal accountMgrText As String, ByVal billingMgrText As String, ByVal billingPeriodSelectedCount As Integer, ByVal selectedBillingPeriods As List(Of Object), ByVal accountMgrSQLWhere As String, ByVal billingMgrSQLWhere As String, ByVal contactSQLWhere As String, ByVal officeIDSQLWhere As String, ByVal grpByAcctMgr As Boolean, ByVal grpByBillMgr As Boolean, ByVal sortByAmount As Boolean, ByVal showContactInfo As Boolean, ByVal titleInFooter As Boolean, ByVal officeIDsSelectedCount As Integer, ByVal oneAcctMgrPerPage As Boolean, ByVal newCompanyName As String, ByVal customName As String, ByVal companyName As String, ByVal version As String) As ReportDataHolder
        Dim strSQL As String
        Dim orderBy As String = " order by "
        Dim ds As dsARAging

        ' The template's placeholders are {0} the aging subquery, {1} the primary sort label and
        ' {2} the extended flag as 0 or 1. Passing endDate through ToShortDateString and back with
        ' CDate drops the time of day, so the aging is computed as of midnight of the end date.
        strSQL = String.Format(GetReportSQLScript("ARAgingSummary.sql"), LinqLayer.Aging.GetSql(CDate(endDate.ToShortDateString()), includeRetainer, "@aging", ""), primarySortByText, Convert.ToInt32(showExtendedAging))

        ' Each selected period label adds one nonzero test on its bucket column, and the tests are
        ' ORed. For example, choosing "Current" and "Over 60" yields where ( round(a.p1, 2) != 0
        ' or round(a.p3, 2) != 0 ). A label with no matching case hits Continue For, so it adds
        ' neither a test nor a separator.
        If billingPeriodSelectedCount > 0 Then
            strSQL += " where ( "
            For Each str As String In selectedBillingPeriods
                Select Case str
                    Case "Current"
                        strSQL += "round(a.p1, 2) != 0"
                    Case "Over 30"
                        strSQL += "round(a.p2, 2) != 0"
                    Case "Over 60"
                        strSQL += "round(a.p3, 2) != 0"
                    Case "Over 90"
                        ' "Over 90" reads p5 in the extended layout and p4 otherwise. The bucket
                        ' columns therefore shift meaning with showExtendedAging, and p4 is never
                        ' tested in extended mode.
                        If showExtendedAging Then
                            strSQL += "round(a.p5, 2) != 0"
                        Else
                            strSQL += "round(a.p4, 2) != 0"
                        End If
                    Case "Over 120"
                        strSQL += "round(a.p6, 2) != 0"
                    Case "Over 180"
                        strSQL += "round(a.p7, 2) != 0"
                    Case Else
                        Continue For
                End Select

                ' A separator follows every matched test. The one left after the last test is
                ' trimmed once the loop ends.
                strSQL += " or "
            Next

            ' Removes the four characters of the trailing " or " before the parenthesis is closed.
            strSQL = strSQL.Substring(0, strSQL.Length - " or ".Length)
            strSQL += " )"
        Else
            ' With no period chosen, a row is kept if any bucket of the active layout is nonzero
            ' after rounding to cents. The extended list skips p4, matching the "Over 90" mapping
            ' above.
            If showExtendedAging Then
                strSQL += " where ( round(a.p1, 2) != 0 or round(a.p2, 2) != 0 or round(a.p3, 2) != 0"
                strSQL += " or round(a.p5, 2) != 0 or round(a.p6, 2) != 0 or round(a.p7, 2) != 0 )"
            Else
                strSQL += " where ( round(a.p1, 2) != 0 or round(a.p2, 2) != 0 or round(a.p3, 2) != 0 or round(a.p4, 2) != 0 )"
            End If
        End If

        ' These fragments are appended verbatim after the closing parenthesis. Each must therefore
        ' be empty or begin with its own connector, such as " and ".
        strSQL += accountMgrSQLWhere
        strSQL += billingMgrSQLWhere
        strSQL += contactSQLWhere
        strSQL += officeIDSQLWhere

        ' Manager keys come first so each manager's clients stay together. A null sort order
        ' becomes 999999, which puts managers without one after those with one. Name and employee
        ' id break ties. Each key list ends in ", " so the company keys below complete it.
        orderBy = If(grpByAcctMgr, orderBy + " isnull( E.fldSortOrder, 999999 ), E.FullName, E.fldEmployeeID, ", orderBy)
        orderBy = If(grpByBillMgr, orderBy + " isnull( bm.fldSortOrder, 999999 ), bm.fullname, bm.fldemployeeid, ", orderBy)

        ' Blank account numbers are turned into null by nullif and then into 'zzzzzz' by isnull.
        ' As a result, clients without a number sort after those with one, and company name orders
        ' them among themselves.
        If primarySortByText = "Account Number" Then
            orderBy += "isnull(nullif( C.fldAccountNumber, '' ), 'zzzzzz' ), C.fldCompanyName"
        Else
            ' With sortByAmount, the largest totals come first and company name breaks ties. The
            ' amount sort is not applied in the account-number branch.
            orderBy += $"{If(sortByAmount, "a.total desc, ", String.Empty)}C.fldCompanyName"
        End If

        strSQL += orderBy

        ds = New dsARAging

        ' Runs the assembled query and loads its rows into the aging table, which the report
        ' reads.
        ScalarConnection.DTable(strSQL, ds.aging)

        Dim report As ReportDataHolder
        ' The contact-info layout and the plain summary layout share the same dataset. Only the
        ' Crystal report object differs.
        If showContactInfo Then
            Dim rpt As New rptARAgingContactInfo
            report = New ReportDataHolder(ds, rpt)
        Else
            Dim rpt As New rptARAgingSummary
            report = New ReportDataHolder(ds, rpt)
        End If

        ' Layout offsets are in twips (1440 per inch). With the two extended columns hidden, their
        ' 2400 twips go to the contact column (+1800) and the name column (+600). The name column
        ' moves right by the contact's 1800, and the phone and bucket columns move by the full
        ' 2400.
        If showContactInfo Then
            If showExtendedAging = False Then
                ReportTools.Elements(report.Report, ".contact").Grow(1800)
                ReportTools.Elements(report.Report, ".name").Move(1800).Grow(600)
                ReportTools.Elements(report.Report, ".lblTotal").Grow(2400)
                ReportTools.Elements(report.Report, ".phone, .over0, .over30, .over60, .over90").Move(2400)
                ReportTools.Elements(report.Report, ".over120, .over180").Suppress(True)
            End If
        Else
            If showExtendedAging = False Then
                ' The plain layout instead shrinks by 2.5 inches (3600 twips). Headers, footers
                ' and lines narrow, and totals and the page counter move left by the same amount.
                ' The four bucket columns then shift 1200 left, the description narrows by 1200 to
                ' match, and the page turns portrait.
                ReportTools.Elements(report.Report, ".header, .footer, line").Grow(-3600)
                ReportTools.Elements(report.Report, ".total, #PageNofM1").Move(-3600)
                ReportTools.Elements(report.Report, ".over120, .over180").Suppress(True)

                ReportTools.Elements(report.Report, ".over0, .over30, .over60, .over90").Move(-1200)
                ReportTools.Elements(report.Report, ".desc").Grow(-1200)
                ReportTools.OrientPage(report.Report, PaperOrientation.Portrait)
            End If
        End If
        ' Hides every object tagged as footer when the title is not wanted there.
        If titleInFooter = False Then ReportTools.Elements(report.Report, ".footer").Suppress(True)

        ' When exactly one office is selected, the CompanyName parameter is overwritten with
        ' newCompanyName. Every other selection keeps the companyName given to the constructor.
        Dim parameters = New CrystalParams(True, True, companyName, version)
        If officeIDsSelectedCount = 1 Then parameters.ChangeParameter("CompanyName", newCompanyName, "")
        parameters.AddNew("EndDate", endDate, "")
        parameters.AddNew("GroupByAcctMgr", grpByAcctMgr, "")
        ' GroupByBillMgr is only supplied to the plain summary layout. The contact-info layout is
        ' given every other parameter but not this one.
        If showContactInfo = False Then parameters.AddNew("GroupByBillMgr", grpByBillMgr, "")
        parameters.AddNew("OneAcctMgrPerPage", oneAcctMgrPerPage, "")
        parameters.AddNew("CustomName", customName, "")
        parameters.AddNew("BillingManager", billingMgrText, "")
        parameters.AddNew("AccountManager", accountMgrText, "")
        report.SetParams(parameters)
        Return report

    End Function

    ''' <summary>
    ''' Builds the detailed aging report, which lists transactions. Unlike the summary, the WHERE
    ''' and ORDER BY text is not appended after the template. It is formatted into the template's
    ''' last placeholder, so the template decides where the filter lands. The end date keeps its
    ''' time as an end-of-day timestamp rather than being cut to midnight.
    ''' </summary>
    Public Function loadARAgingPartial(ByVal endDate As Date, ByVal includeRetainer As Boolean, ByVal primarySortByText As String, ByVal showExtendedAging As Boolean, ByVal accountMgrText As String, ByVal billingMgrText As String, ByVal billingPeriodSelectedCount As Integer, ByVal selectedBillingPeriods As List(Of Object), ByVal accountMgrSQLWhere As String, ByVal billingMgrSQLWhere As String, ByVal contactSQLWhere As String, ByVal officeIDSQLWhere As String, ByVal grpByAcctMgr As Boolean, ByVal grpByBillMgr As Boolean, ByVal sortByAmountOrderText As String, ByVal titleInFooter As Boolean, ByVal officeIDsSelectedCount As Integer, ByVal oneAcctMgrPerPage As Boolean, ByVal newCompanyName As String, ByVal customName As String, ByVal companyName As String, ByVal version As String) As ReportDataHolder
        Dim strSQL As String
        Dim whereStr As String = String.Empty
        Dim orderBy As String
        Dim ds As dsARAgingPartial
        Dim rpt As rptARAgingPartial

        ' Uses the same label-to-column mapping as the summary, including p5 for "Over 90" in
        ' extended mode. Here the clause is built into its own string, starting with "where".
        If billingPeriodSelectedCount > 0 Then
            whereStr = "where ( "
            For Each str As String In selectedBillingPeriods
                Select Case str
                    Case "Current"
                        whereStr += "round(a.p1, 2) != 0"
                    Case "Over 30"
                        whereStr += "round(a.p2, 2) != 0"
                    Case "Over 60"
                        whereStr += "round(a.p3, 2) != 0"
                    Case "Over 90"
                        If showExtendedAging Then
                            whereStr += "round(a.p5, 2) != 0"
                        Else
                            whereStr += "round(a.p4, 2) != 0"
                        End If
                    Case "Over 120"
                        whereStr += "round(a.p6, 2) != 0"
                    Case "Over 180"
                        whereStr += "round(a.p7, 2) != 0"
                    Case Else
                        Continue For
                End Select

                whereStr += " or "
            Next

            whereStr = whereStr.Substring(0, whereStr.Length - " or ".Length)
            whereStr += " )"
        Else
            ' 1 = 1 gives the appended " and ..." fragments something to attach to. This default
            ' tests the unrounded amount rather than the rounded bucket columns.
            whereStr = "where 1 = 1 and amount <> 0"
        End If

        whereStr += accountMgrSQLWhere
        whereStr += billingMgrSQLWhere
        whereStr += contactSQLWhere
        whereStr += officeIDSQLWhere

        orderBy = " order by "
        orderBy = If(grpByAcctMgr, orderBy + " isnull( E.fldSortOrder, 999999 ), E.FullName, E.fldEmployeeID, ", orderBy)
        orderBy = If(grpByBillMgr, orderBy + " isnull(bm.fldSortOrder, 999999), bm.fullname, bm.fldemployeeid, ", orderBy)
        ' This text is inserted verbatim between the manager keys and the company keys. It must be
        ' empty or end with ", ".
        orderBy += sortByAmountOrderText

        If primarySortByText = "Account Number" Then
            orderBy += "isnull(nullif( fldAccountNumber, '' ), 'zzzzzz' ), fldCompanyName, "
        Else
            orderBy += "fldCompanyName, "
        End If

        ' trans_date is the last key, so the transactions of one client are listed in date order.
        orderBy += "trans_date"

        ' The placeholders are {0} the end-of-day timestamp, {1} the retainer flag as 0 or 1, {2}
        ' the sort label, {3} the extended flag and {4} the filter plus ordering. The timestamp
        ' uses the invariant culture with a fixed MM-dd-yyyy HH:mm:ss pattern, so the SQL text
        ' does not vary with the machine's regional settings.
        strSQL = String.Format(GetReportSQLScript("ARAgingPartial.sql"), EndOfDay(endDate).ToString("MM-dd-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture), Convert.ToInt32(includeRetainer), primarySortByText, Convert.ToInt32(showExtendedAging), whereStr + orderBy)

        ds = New dsARAgingPartial
        ScalarConnection.DTable(strSQL, ds.aging)
        rpt = New rptARAgingPartial
        Dim report As New ReportDataHolder(ds, rpt)

        If showExtendedAging = False Then
            ReportTools.Elements(report.Report, ".header, .footer, line").Grow(-3600)
            ' Shifts 1200 twips left every object whose left edge is above 0 and at most 9660
            ' twips, except header objects. This closes the gap left by the suppressed extended
            ' columns. Objects at the left margin or further right are not moved by this step.
            ReportTools.Elements(report.Report, "*").Filter(Function(x) x.Left > 0 AndAlso x.Left <= 9660).Exclude(".header").Move(-1200)
            ReportTools.Elements(report.Report, ".total, #PageNofM1").Move(-3600)
            ReportTools.Elements(report.Report, ".over120, .over180").Suppress(True)
            ReportTools.OrientPage(report.Report, PaperOrientation.Portrait)
        End If
        If titleInFooter = False Then ReportTools.Elements(report.Report, ".footer").Suppress(True)

        Dim parameters = New CrystalParams(True, True, companyName, version)
        If officeIDsSelectedCount = 1 Then parameters.ChangeParameter("CompanyName", newCompanyName, "")
        parameters.AddNew("AsOfDate", endDate, "")
        parameters.AddNew("GroupByAcctMgr", grpByAcctMgr, "")
        parameters.AddNew("GroupByBillMgr", grpByBillMgr, "")
        parameters.AddNew("OneAcctMgrPerPage", oneAcctMgrPerPage, "")
        parameters.AddNew("ShowExtended", showExtendedAging, "")
        parameters.AddNew("CustomName", customName, "")
        parameters.AddNew("BillingManager", billingMgrText, "")
        parameters.AddNew("AccountManager", accountMgrText, "")
        report.SetParams(parameters)
        Return report

    End Function

#End Region

#Region " AR Reconciliation "

    ''' <summary>
    ''' Builds the full reconciliation report. GetBillingSQLWhere turns the id lists for account
    ''' manager, billing manager, contact and office into one condition against the c-qualified
    ''' columns. That condition is appended after the formatted template, followed by the ordering.
    ''' The template text must therefore end where a WHERE clause may follow.
    ''' </summary>
    Public Function LoadARReconciliationFull(ByVal accountMgrIDs As String, ByVal billingMgrIDs As String, ByVal officeIDs As String, ByVal contactIDs As String, ByVal accountMgrText As String, ByVal billingMgrText As String, ByVal grpByAcctMgr As Boolean, ByVal primarySortByText As String, ByVal startDate As Date, ByVal endDate As Date, ByVal titleInFooter As Boolean, ByVal officeIDsSelectedCount As Integer, ByVal newCompanyName As String, ByVal oneAcctMgrPerPage As Boolean, ByVal customName As String, ByVal companyName As String, ByVal version As String) As ReportDataHolder
        Dim strSQL As String

        Dim whereStrUnion As String
        whereStrUnion = GetBillingSQLWhere("c.fldAssignedEmpID", accountMgrIDs,
                                           "c.fldBillingManagerID", billingMgrIDs,
                                           "c.fldContactID", contactIDs,
                                           "", "",
                                           "c.fldCompanyID", officeIDs,
                                           "", "", "", "", "", "", "", -1,
                                           "", "", "", "", "", "", "", "", -1, ""
        )
        ' An empty condition adds nothing, so no dangling "where" is produced when no ids are
        ' given.
        whereStrUnion = If(whereStrUnion = String.Empty, String.Empty, "where " + whereStrUnion)

        Dim orderBy As String = " order by "

        If grpByAcctMgr Then
            orderBy += "isnull( E.fldSortOrder, 999999 ), E.FullName, E.fldEmployeeID, "
        End If

        ' Section is ordered after any manager grouping and before the client keys. fldContactID
        ' follows company name so that two clients with the same name are not interleaved.
        orderBy += "Section, "

        If primarySortByText = "Account Number" Then
            orderBy += "isnull(nullif( fldAccountNumber, '' ), 'zzzzzz' ), fldCompanyName, fldContactID"
        Else
            orderBy += "fldCompanyName, fldContactID"
        End If

        ' The start date is written date-only, while the end date goes through EndOfDay and
        ' carries a time part. Both use the invariant culture, so the literal format is stable.
        strSQL = String.Format(GetReportSQLScript("ARReconciliationFullReport.sql"), startDate.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture), EndOfDay(endDate).ToString("MM-dd-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture), primarySortByText) + whereStrUnion + orderBy

        Dim ds As New dsARReconciliationFull
        ScalarConnection.DTable(strSQL, ds.data)
        Dim rpt As New rptARReconciliationFull

        ' These layouts are hidden by object name instead of through ReportTools. The report
        ' definition must therefore hold objects named title and date.
        If titleInFooter = False Then
            rpt.ReportDefinition.ReportObjects("title").ObjectFormat.EnableSuppress = True
            rpt.ReportDefinition.ReportObjects("date").ObjectFormat.EnableSuppress = True
        End If

        Dim report As New ReportDataHolder(ds, rpt)

        Dim parameters = New CrystalParams(True, True, companyName, version)
        If officeIDsSelectedCount = 1 Then parameters.ChangeParameter("CompanyName", newCompanyName, "")
        parameters.AddNew("StartDate", startDate, "")
        parameters.AddNew("EndDate", endDate, "")
        parameters.AddNew("GrpByAcctMgr", grpByAcctMgr, "")
        parameters.AddNew("OneAcctMgrPerPage", oneAcctMgrPerPage, "")
        parameters.AddNew("CustomName", customName, "")
        parameters.AddNew("BillingManager", billingMgrText, "")
        parameters.AddNew("AccountManager", accountMgrText, "")
        report.SetParams(parameters)
        Return report

    End Function

    ''' <summary>
    ''' Builds the partial reconciliation report. The condition from GetBillingSQLWhere uses
    ''' unqualified column names except for the office column. It is prefixed with " and ", so the
    ''' template must already end inside a WHERE clause.
    ''' </summary>
    Public Function LoadARReconciliationPartial(ByVal accountMgrIDs As String, ByVal billingMgrIDs As String, ByVal officeIDs As String, ByVal contactIDs As String, ByVal custom1SQL As String, ByVal custom2SQL As String, ByVal custom5SQL As String, ByVal accountMgrText As String, ByVal billingMgrText As String, ByVal grpByAcctMgr As Boolean, ByVal grpByBillMgr As Boolean, ByVal grpByProfession As Boolean, ByVal primarySortByText As String, ByVal startDate As Date, ByVal endDate As Date, ByVal titleInFooter As Boolean, ByVal officeIDsSelectedCount As Integer, ByVal newCompanyName As String, ByVal oneAcctMgrPerPage As Boolean, ByVal customName As String, ByVal companyName As String, ByVal version As String) As ReportDataHolder
        Dim strSQL As String = GetBillingSQLWhere("fldAssignedEmpID", accountMgrIDs,
                                                  "fldBillingManagerID", billingMgrIDs,
                                                  "fldContactID", contactIDs,
                                                  "", "",
                                                  "c.fldCompanyID", officeIDs,
                                                  "", "", "", "", "", "", "", -1,
                                                  "", "", "", "", "", "", "", "", -1, ""
        )

        strSQL = If(strSQL = String.Empty, String.Empty, " and " + strSQL)
        ' The custom fragments are appended verbatim after the id conditions. Each must be empty
        ' or begin with its own connector.
        strSQL += custom1SQL
        strSQL += custom2SQL
        strSQL += custom5SQL

        Dim orderBy As String = " order by "
        orderBy = If(grpByAcctMgr, orderBy + "isnull( e.fldSortOrder, 999999 ), e.FullName, e.fldEmployeeID, ", orderBy)
        orderBy = If(grpByBillMgr, orderBy + "isnull( bm.fldSortOrder, 999999 ), bm.FullName, bm.fldEmployeeID, ", orderBy)
        ' Profession grouping comes after any manager grouping. Profession id follows the name so
        ' that two professions with the same name stay apart.
        orderBy = If(grpByProfession, orderBy + "pr.fldProfession, pr.fldProfessionID, ", orderBy)
        If primarySortByText = "Account Number" Then
            orderBy += "isnull(nullif( fldAccountNumber, '' ), 'zzzzzz' ), fldCompanyName"
        Else
            orderBy += "fldCompanyName"
        End If

        ' The template's three placeholders match those of the full report. The filter and
        ' ordering are appended after the formatted text.
        strSQL = String.Format(GetReportSQLScript("ARReconciliationPartialReport.sql"), startDate.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture), EndOfDay(endDate).ToString("MM-dd-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture), primarySortByText) + strSQL + orderBy

        Dim ds As New dsARReconciliationPartialReport
        ScalarConnection.DTable(strSQL, ds.balances)
        Dim rpt As New rptARReconciliationPartialReport

        If titleInFooter = False Then
            rpt.ReportDefinition.ReportObjects("title").ObjectFormat.EnableSuppress = True
            rpt.ReportDefinition.ReportObjects("date").ObjectFormat.EnableSuppress = True
        End If

        Dim report As New ReportDataHolder(ds, rpt)

        Dim parameters = New CrystalParams(True, True, companyName, version)
        If officeIDsSelectedCount = 1 Then parameters.ChangeParameter("CompanyName", newCompanyName, "")
        ' The dates are passed as .Date, with time cut to midnight. The full report passes them
        ' unchanged.
        parameters.AddNew("StartDate", startDate.Date, "")
        parameters.AddNew("EndDate", endDate.Date, "")
        parameters.AddNew("GroupByAcctMgr", grpByAcctMgr, "")
        parameters.AddNew("GroupByProfession", grpByProfession, "")
        parameters.AddNew("GroupByBillingMgr", grpByBillMgr, "")
        parameters.AddNew("OneAcctMgrPerPage", oneAcctMgrPerPage, "")
        parameters.AddNew("CustomName", customName, "")
        parameters.AddNew("BillingManager", billingMgrText, "")
        parameters.AddNew("AccountManager", accountMgrText, "")
        report.SetParams(parameters)
        Return report

    End Function

#End Region

#Region " AR Recon Summary "

    ''' <summary>
    ''' Builds the reconciliation summary. The main query returns one row of totals, and each total
    ''' is handed to the report as a parameter rather than as table data. For that reason the
    ''' ReportDataHolder is created from the layout alone. A second query, using the same dates and
    ''' offices, feeds the applied-payments subreport. The office list is formatted straight into
    ''' the template as {2}.
    ''' </summary>
    Public Function LoadARReconciliationSummary(ByVal officeIDs As String, ByVal startDate As Date, ByVal endDate As Date, ByVal companyName As String, ByVal version As String, ByVal officeIDsSelectedCount As Integer, ByVal newCompanyName As String, ByVal customName As String, ByVal titleInFooter As Boolean) As ReportDataHolder

        Dim strSQL As String = String.Format(GetReportSQLScript("ARReconciliationSummaryReport.sql"), startDate.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture), EndOfDay(endDate).ToString("MM-dd-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture), officeIDs)

        Dim parameters = New CrystalParams(True, True, companyName, version)

        If officeIDsSelectedCount = 1 Then parameters.ChangeParameter("CompanyName", newCompanyName, "")

        parameters.AddNew("StartDate", startDate, "")
        parameters.AddNew("EndDate", endDate, "")

        ' The row's column names must match those read below. Some parameters are named
        ' differently from their source, for example BeginningRetainer feeds Unapplied and
        ' InvAmount feeds NewInvoices.
        Dim row As DataRow = ScalarConnection.DRow(strSQL)
        parameters.AddNew("BeginningAR", nz(row("BeginningAR"), 0))
        parameters.AddNew("Unapplied", nz(row("BeginningRetainer"), 0))
        parameters.AddNew("NewInvoices", nz(row("InvAmount"), 0))
        parameters.AddNew("NewDiscounts", nz(row("Discounts"), 0))
        parameters.AddNew("NewFinance", nz(row("FinanceCharges"), 0))
        parameters.AddNew("NewCredit", nz(row("CreditMemos"), 0))
        parameters.AddNew("NewPayments", nz(row("NewPayments"), 0))
        parameters.AddNew("NewApplied", nz(row("AppliedPayments"), 0))
        parameters.AddNew("NewDebit", nz(row("DebitMemos"), 0))
        parameters.AddNew("NewUnapplied", nz(row("UnappliedPayments"), 0))
        parameters.AddNew("CustomName", customName, "")

        ' The title and date objects are suppressed by name, as in the detail reports.
        Dim rpt As New rptARReconciliationSummary
        If titleInFooter = False Then
            rpt.ReportDefinition.ReportObjects("title").ObjectFormat.EnableSuppress = True
            rpt.ReportDefinition.ReportObjects("date").ObjectFormat.EnableSuppress = True
        End If
        Dim report As New ReportDataHolder(rpt)
        ' Parameters are applied to the holder before the subreport data source is set.
        report.SetParams(parameters)

        strSQL = String.Format(GetReportSQLScript("ARReconciliationSummaryAppliedPaymentsSubReport.sql"),
                               startDate.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture), EndOfDay(endDate).ToString("MM-dd-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture), officeIDs)
        Dim ds As New dsARReconciliationSummaryAppliedPaymentsSub
        ScalarConnection.DTable(strSQL, ds.payments)
        ' The subreport is found by its .rpt name, so this string must match the name of the
        ' subreport embedded in the layout.
        report.SetSubReportDataSource("rptARReconciliationSummaryAppliedPaymentsSub.rpt", ds)
        Return report

    End Function

    ''' <summary>
    ''' Builds the variant of the reconciliation summary that hides applied payments. Unlike the
    ''' applied version, the main totals arrive as rows in the summary table rather than as
    ''' parameters. The subreport query comes from a different template but fills the same dataset
    ''' type and binds to the same subreport name.
    ''' </summary>
    Public Function LoadARReconciliationSummaryHideApplied(ByVal officeIDs As String, ByVal startDate As Date, ByVal endDate As Date, ByVal companyName As String, ByVal version As String, ByVal officeIDsSelectedCount As Integer, ByVal newCompanyName As String, ByVal customName As String, ByVal titleInFooter As Boolean) As ReportDataHolder

        Dim strSQL As String = String.Format(GetReportSQLScript("ARRecSumHideAppliedReport.sql"), startDate.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture), EndOfDay(endDate).ToString("MM-dd-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture), officeIDs)
        Dim ds As New dsARReconciliationHideApplied
        ScalarConnection.DTable(strSQL, ds.summary)

        Dim parameters = New CrystalParams(True, True, companyName, version)

        If officeIDsSelectedCount = 1 Then parameters.ChangeParameter("CompanyName", newCompanyName, "")

        parameters.AddNew("StartDate", startDate, "")
        parameters.AddNew("EndDate", endDate, "")
        parameters.AddNew("CustomName", customName, "")

        Dim rpt As New rptARRecSumHideApplied
        If titleInFooter = False Then
            rpt.ReportDefinition.ReportObjects("title").ObjectFormat.EnableSuppress = True
            rpt.ReportDefinition.ReportObjects("date").ObjectFormat.EnableSuppress = True
        End If
        Dim report As New ReportDataHolder(ds, rpt)
        report.SetParams(parameters)

        ' Uses the same start date, end-of-day end date and office list as the main query, so both
        ' parts cover one period.
        strSQL = String.Format(GetReportSQLScript("ARRecSumPaymentsHideAppliedSubReport.sql"), startDate.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture), EndOfDay(endDate).ToString("MM-dd-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture), officeIDs)
        Dim ds2 As New dsARReconciliationSummaryAppliedPaymentsSub
        ScalarConnection.DTable(strSQL, ds2.payments)

        report.SetSubReportDataSource("rptARReconciliationSummaryAppliedPaymentsSub.rpt", ds2)
        Return report

    End Function

#End Region

End Module
