' Builds six reconciliation reports: three for work in progress and three for invoices, each in a
' summary, partial or full form. Every loader takes the same path. It turns the caller's filters
' into SQL conditions and fills a named SQL script through String.Format with the date range and
' flags. It then adds sort keys, runs the query into one table of a typed dataset, and wraps that
' dataset with a new report object in a ReportDataHolder before attaching Crystal parameters and
' layout changes. The WIP loaders put their filter text into a placeholder of the script, while
' the invoice loaders append filters and the order by clause after the filled script.
Imports System.Globalization
Imports System.Linq
Imports OTP_qniL
Imports ReportsGenerator.CrReportViewer

Partial Public Module ReportGenerator

    ''' <summary>
    ''' Doubles each single quote so the text can sit inside a quoted SQL literal; for example it's
    ''' becomes it''s. A Nothing value is returned as Nothing, which String.Format then writes as
    ''' empty text.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return value
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Loads the WIP reconciliation summary. Unlike the other WIP loaders, it passes no grouping
    ''' keyword or sort text and adds no order by clause, so row order is left to the script.
    ''' </summary>
    Public Function LoadWIPReconciliationSummaryDetail( _
            ByVal accountMgrIDs As String,
            ByVal billingMgrIDs As String,
            ByVal contactIDs As String,
            ByVal officeIDSelectedCount As Integer,
            ByVal officeIDs As String,
            ByVal beginDate As Date,
            ByVal endDate As Date,
            ByVal trackAdjustmentsSeparately As Boolean,
            ByVal includeExpenses As Boolean,
            ByVal companyName As String, ByVal version As String, ByVal newCompanyName As String,
            ByVal customName As String, ByVal billingMgrText As String, ByVal accountMgrText As String) _
            As ReportDataHolder

        ' Each clause starts with " and " so it chains after a condition the script already holds.
        ' With no filters sCrit stays empty and its placeholder adds nothing to the query.
        Dim sCrit As String = String.Empty

        If accountMgrIDs <> String.Empty Then
            sCrit &= " and bc.fldAssignedEmpID in (" & ToIdList(accountMgrIDs) & ")"
        End If
        If billingMgrIDs <> String.Empty Then
            sCrit &= " and bc.fldBillingManagerID in (" & ToIdList(billingMgrIDs) & ")"
        End If
        If contactIDs <> String.Empty Then
            sCrit &= " and bc.fldContactID in (" & ToIdList(contactIDs) & ")"
        End If
        ' The office filter depends on officeIDSelectedCount, not on officeIDs, so a count of 0
        ' ignores any office ids passed in. Because isnull maps a missing company id to 0, such
        ' rows match only when 0 is in the list.
        If officeIDSelectedCount > 0 Then
            sCrit &= " and isnull( bc.fldCompanyID, 0 ) in (" & ToIdList(officeIDs) & ")"
        End If

        ' Arguments fill the script's placeholders by position: {0} begin date, {1} the end date
        ' after EndOfDay with time to the second, {2} adjustments flag, {3} filter text, {4}
        ' expenses flag. Reordering them changes which value lands where. InvariantCulture keeps
        ' the MM-dd-yyyy layout whatever the machine culture, and Convert.ToInt32 turns each
        ' Boolean into 1 or 0.
        Dim sql As String = String.Format( _
                ReportGenerator.GetReportSQLScript("WIPReconciliationSummaryReport.sql"),
                beginDate.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture),
                ReportGenerator.EndOfDay(endDate).ToString("MM-dd-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture),
                    Convert.ToInt32(trackAdjustmentsSeparately),
                    sCrit,
                    Convert.ToInt32(includeExpenses)
                    )

        Dim ds As New dsWIPReconciliation

        ' Only the summary table of the dataset is filled here.
        LinqLayer.ScalarConnection.DTable(sql, ds.summary)

        Dim report1 As New rptWIPReconciliationSummary
        Dim data1 As New ReportDataHolder(ds, report1)

        ' When exactly one office is selected, the CompanyName parameter is replaced by
        ' newCompanyName. With none or several selected, the name given as companyName stays.
        Dim parameters As New CrystalParams(True, True, companyName, version)
        If officeIDSelectedCount = 1 Then parameters.ChangeParameter("CompanyName", newCompanyName, "")
        parameters.AddNew("StartDate", beginDate, "")
        parameters.AddNew("EndDate", endDate, "")
        parameters.AddNew("CustomName", customName, "")
        parameters.AddNew("BillingManager", billingMgrText, "")
        parameters.AddNew("AccountManager", accountMgrText, "")


        ' Without expenses, elements tagged .MoveUp are shifted by -540 and the .ExpOn elements
        ' are suppressed. With expenses, only the .ExpOff elements are suppressed, so just one of
        ' the two tagged sets stays visible.
        If Not includeExpenses Then ReportTools.Elements(data1.Report, ".MoveUp").Shift(-540)
        If includeExpenses Then
            ReportTools.Elements(data1.Report, ".ExpOff").Suppress(True)
        Else
            ReportTools.Elements(data1.Report, ".ExpOn").Suppress(True)
        End If

        ' Parameters are attached after the layout changes and just before the holder is returned.
        data1.SetParams(parameters)
        Return data1

    End Function

    ''' <summary>
    ''' Follows the summary loader's flow, but also passes a grouping keyword and the sort text to
    ''' the script and builds its own order by clause.
    ''' </summary>
    Public Function LoadWIPReconciliationPartial( _
            ByVal primarySortByText As String,
            ByVal accountMgrIDs As String,
            ByVal billingMgrIDs As String,
            ByVal contactIDs As String,
            ByVal officeIDSelectedCount As Integer,
            ByVal officeIDs As String,
            ByVal beginDate As Date,
            ByVal endDate As Date,
            ByVal trackAdjustmentsSeparately As Boolean,
            ByVal grpByAcctMgr As Boolean,
            ByVal includeExpenses As Boolean,
            ByVal companyName As String, ByVal version As String,
            ByVal newCompanyName As String, ByVal oneAcctMgrPerPage As Boolean,
            ByVal customName As String, ByVal billingMgrText As String, ByVal accountMgrText As String,
            ByVal titleInFooter As Boolean) _
            As ReportDataHolder

        ' Maps the sort text to the keyword the script groups by. Any other text, including
        ' "Account Number", falls back to "contact"; an example is "Staff", which gives "staff".
        Dim groupBy As String
        If primarySortByText = "Staff" Then
            groupBy = "staff"
        ElseIf primarySortByText = "Work Code" Then
            groupBy = "workcode"
        ElseIf primarySortByText = "Work Code Group" Then
            groupBy = "wcgroup"
        Else
            groupBy = "contact"
        End If

        Dim criteria As String = ""
        If accountMgrIDs <> String.Empty Then
            criteria &= " and bc.fldAssignedEmpID in (" & ToIdList(accountMgrIDs) & ")"
        End If
        If billingMgrIDs <> String.Empty Then
            criteria &= " and bc.fldBillingManagerID in (" & ToIdList(billingMgrIDs) & ")"
        End If
        If contactIDs <> String.Empty Then
            criteria &= " and bc.fldContactID in (" & ToIdList(contactIDs) & ")"
        End If
        If officeIDSelectedCount > 0 Then
            criteria &= " and isnull( bc.fldCompanyID, 0 ) in (" & ToIdList(officeIDs) & ")"
        End If

        ' Placeholders here are {0} begin date, {1} end date, {2} grouping keyword, {3}
        ' adjustments flag, {4} filter text, {5} sort text with quotes doubled, {6} account
        ' manager grouping flag and {7} expenses flag. The filled script must end where an order
        ' by clause can follow, since one is appended next.
        Dim sql As String = String.Format(
                ReportGenerator.GetReportSQLScript("WIPReconciliationPartialReport.sql"),
                beginDate.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture),
                ReportGenerator.EndOfDay(endDate).ToString("MM-dd-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture),
                    groupBy,
                    Convert.ToInt32(trackAdjustmentsSeparately),
                    criteria, SqlText(primarySortByText), Convert.ToInt32(grpByAcctMgr), Convert.ToInt32(includeExpenses)
                    )

        ' When grouping by account manager, employees are ordered by fldSortOrder first. A missing
        ' sort order counts as 999999, so those employees follow the ones that have one, and name
        ' then id break ties. GroupSort is always the last key.
        sql &= " order by"
        If grpByAcctMgr Then sql &= " isnull( e.fldSortOrder, 999999 ), e.FullName, e.fldEmployeeID,"
        sql &= " GroupSort"

        Dim ds As New dsWIPReconciliation

        ' Results go into the _partial table of the dataset.
        LinqLayer.ScalarConnection.DTable(sql, ds._partial)

        Dim report1 As New rptWIPReconciliationPartial
        Dim data1 As New ReportDataHolder(ds, report1)

        Dim params As New CrystalParams(True, True, companyName, version)
        If officeIDSelectedCount = 1 Then params.ChangeParameter("CompanyName", newCompanyName, "")
        params.AddNew("StartDate", beginDate, "")
        params.AddNew("EndDate", endDate, "")
        ' GroupBy receives the original sort text, not the keyword computed above.
        params.AddNew("GroupBy", primarySortByText, "")
        params.AddNew("GrpByAcctMgr", grpByAcctMgr, "")
        params.AddNew("OneAcctMgrPerPage", oneAcctMgrPerPage, "")
        params.AddNew("CustomName", customName, "")
        params.AddNew("BillingManager", billingMgrText, "")
        params.AddNew("AccountManager", accountMgrText, "")

        data1.SetParams(params)

        ' Suppresses the report objects Text18 and Text19 when titleInFooter is false. Otherwise
        ' their suppression is left as the report defines it.
        If Not titleInFooter Then
            data1.Report.ReportDefinition.ReportObjects("Text18").ObjectFormat.EnableSuppress = True
            data1.Report.ReportDefinition.ReportObjects("Text19").ObjectFormat.EnableSuppress = True
        End If

        Return data1

    End Function

    ''' <summary>
    ''' Same as the partial loader with the full script and table. The order by clause continues
    ''' past GroupSort to group id, time card date and a last key chosen by the sort text.
    ''' </summary>
    Public Function LoadWIPReconciliationFull(
            ByVal primarySortByText As String,
            ByVal accountMgrIDs As String,
            ByVal billingMgrIDs As String,
            ByVal contactIDs As String,
            ByVal officeIDSelectedCount As Integer,
            ByVal officeIDs As String,
            ByVal beginDate As Date,
            ByVal endDate As Date,
            ByVal trackAdjustmentsSeparately As Boolean,
            ByVal grpByAcctMgr As Boolean,
            ByVal includeExpenses As Boolean,
            ByVal companyName As String, ByVal version As String,
            ByVal newCompanyName As String, ByVal oneAcctMgrPerPage As Boolean,
            ByVal customName As String, ByVal billingMgrText As String, ByVal accountMgrText As String,
            ByVal titleInFooter As Boolean) _
            As ReportDataHolder

        Dim groupBy As String
        If primarySortByText = "Staff" Then
            groupBy = "staff"
        ElseIf primarySortByText = "Work Code" Then
            groupBy = "workcode"
        ElseIf primarySortByText = "Work Code Group" Then
            groupBy = "wcgroup"
        Else
            groupBy = "contact"
        End If

        Dim criteria As String = String.Empty
        If accountMgrIDs <> String.Empty Then
            criteria &= " and bc.fldAssignedEmpID in (" & ToIdList(accountMgrIDs) & ")"
        End If
        If billingMgrIDs <> String.Empty Then
            criteria &= " and bc.fldBillingManagerID in (" & ToIdList(billingMgrIDs) & ")"
        End If
        If contactIDs <> String.Empty Then
            criteria &= " and bc.fldContactID in (" & ToIdList(contactIDs) & ")"
        End If
        If officeIDSelectedCount > 0 Then
            criteria &= " and isnull( bc.fldCompanyID, 0 ) in (" & ToIdList(officeIDs) & ")"
        End If

        ' Placeholder order matches the partial loader: {2} grouping keyword, {3} adjustments
        ' flag, {4} filter text, {5} sort text with quotes doubled, {6} grouping flag, {7}
        ' expenses flag.
        Dim sql As String = String.Format(
            ReportGenerator.GetReportSQLScript("WIPReconciliationFullReport.sql"),
            beginDate.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture),
            ReportGenerator.EndOfDay(endDate).ToString("MM-dd-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture),
                    groupBy,
                    Convert.ToInt32(trackAdjustmentsSeparately),
                    criteria, SqlText(primarySortByText), Convert.ToInt32(grpByAcctMgr),
                    Convert.ToInt32(includeExpenses)
            )

        sql &= " order by"
        If grpByAcctMgr Then sql &= " isnull( E.fldSortOrder, 999999 ), E.FullName, E.fldEmployeeID,"
        ' The trailing comma requires one of the branches below to append a key, and each of the
        ' three does.
        sql &= " GroupSort, GroupID, fldTimeCardDate,"
        If primarySortByText <> "Work Code" Then
            ' For "Account Number", blank and missing account numbers both become 'zzzzzz', so
            ' they sort after typical numbers. For example, A100, an empty one and a NULL one
            ' order as A100 first, then the two others tied and split by company name.
            If primarySortByText = "Account Number" Then ' special case
                sql &= "isnull(nullif( bc.fldAccountNumber, '' ), 'zzzzzz' ), bc.fldCompanyName"
            Else
                sql &= "bc.fldCompanyName"
            End If
        Else 'primarySort = "Work Code"
            ' For "Work Code", rows follow the work code's sort order, with a missing one counted
            ' as 999999, and then the description. Any other text orders by company name.
            sql &= " isnull( wc.fldSortOrder, 999999 ), fldWorkCodeDesc"
        End If

        Dim ds As New dsWIPReconciliation

        ' Rows go into the full table of the dataset.
        LinqLayer.ScalarConnection.DTable(sql, ds.full)

        Dim report1 As New rptWIPReconciliationFull
        Dim data1 As New ReportDataHolder(ds, report1)

        Dim params As New CrystalParams(True, True, companyName, version)
        If officeIDSelectedCount = 1 Then params.ChangeParameter("CompanyName", newCompanyName, "")
        params.AddNew("StartDate", beginDate, "")
        params.AddNew("EndDate", endDate, "")
        params.AddNew("GroupBy", primarySortByText, "")
        params.AddNew("GrpByAcctMgr", grpByAcctMgr, "")
        params.AddNew("OneAcctMgrPerPage", oneAcctMgrPerPage, "")
        params.AddNew("CustomName", customName, "")
        params.AddNew("BillingManager", billingMgrText, "")
        params.AddNew("AccountManager", accountMgrText, "")

        ' The Text18 and Text19 suppression below is applied after the parameters, as in the
        ' partial loader.
        data1.SetParams(params)

        If Not titleInFooter Then
            data1.Report.ReportDefinition.ReportObjects("Text18").ObjectFormat.EnableSuppress = True
            data1.Report.ReportDefinition.ReportObjects("Text19").ObjectFormat.EnableSuppress = True
        End If

        Return data1

    End Function

    ''' <summary>
    ''' Loads the invoice reconciliation summary. Only the dates, sort text and status filter go
    ''' into the script; the remaining filters and the order by clause are appended to its end.
    ''' </summary>
    Public Function LoadInvoiceRecSummaryDetail( _
            ByVal beginDate As Date,
            ByVal endDate As Date,
            ByVal primarySortByText As String,
            ByVal invoiceStatusIDs As String,
            ByVal accountMgrIDs As String,
            ByVal billingMgrIDs As String,
            ByVal contactIDs As String,
            ByVal officeIDSelectedCount As Integer,
            ByVal officeIDs As String,
            ByVal officeGroupIDs As String,
            ByVal grpByAcctMgr As Boolean,
            ByVal companyName As String, ByVal version As String,
            ByVal newCompanyName As String, ByVal titleInFooter As Boolean,
            ByVal oneAcctMgrPerPage As Boolean, ByVal customName As String,
            ByVal billingMgrText As String, ByVal accountMgrText As String) _
            As ReportDataHolder

        ' {0} begin date, {1} end date, {2} sort text with quotes doubled, {3} a ready-made status
        ' condition, or empty text when no statuses are given.
        Dim sql As String = String.Format(
                ReportGenerator.GetReportSQLScript("InvoiceReconciliationSummaryReport.sql"),
                beginDate.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture),
                ReportGenerator.EndOfDay(endDate).ToString("MM-dd-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture),
                SqlText(primarySortByText),
                    If(invoiceStatusIDs <> String.Empty, " and fldInvoiceStatusID in (" & ToIdList(invoiceStatusIDs) & ")", "")
                    )

        ' These appended " and " clauses extend the condition the script ends with, so the script
        ' must end inside its where clause for the result to stay valid SQL. A filter is added
        ' only for a non-empty id string, apart from offices, which again depend on
        ' officeIDSelectedCount.
        If accountMgrIDs <> String.Empty Then
            sql &= " and C.fldAssignedEmpID in (" & ToIdList(accountMgrIDs) & ")"
        End If
        If billingMgrIDs <> String.Empty Then
            sql &= " and C.fldBillingManagerID in (" & ToIdList(billingMgrIDs) & ")"
        End If
        If contactIDs <> String.Empty Then
            sql &= " AND C.fldContactID IN (" & ToIdList(contactIDs) & ")"
        End If
        If officeIDSelectedCount > 0 Then
            sql &= " and isnull( C.fldCompanyID, 0 ) in (" & ToIdList(officeIDs) & ")"
        End If
        If officeGroupIDs <> String.Empty Then
            sql &= " and CompanyGroupID in (" & ToIdList(officeGroupIDs) & ")"
        End If

        ' Rows are always ordered by company group and office first, then optionally by account
        ' manager, then by account number or company name. Blank or NULL account numbers sort as
        ' 'zzzzzz', after most real numbers.
        Dim strSort As String = " order by CompanyGroupID, fldOffice, "
        If grpByAcctMgr Then
            strSort &= "isnull( e.fldSortOrder, 999999 ), e.FullName, e.fldEmployeeID, "
        End If

        If primarySortByText = "Account Number" Then
            strSort &= "isnull(nullif( fldAccountNumber, '' ), 'zzzzzz' ), C.fldCompanyName"
        Else
            strSort &= "C.fldCompanyName"
        End If

        ' The sort clause goes last, after every filter, because order by must follow the where
        ' conditions.
        sql &= strSort

        ' Only the invoices table of the dataset is filled.
        Dim ds As New dsInvoiceReconciliation

        LinqLayer.ScalarConnection.DTable(sql, ds.invoices)

        Dim report1 As New rptInvoiceRecSummary
        Dim data1 As New ReportDataHolder(ds, report1)

        ' Besides the shared parameters, this report gets the title, grouping and sort choices.
        Dim parameters As New CrystalParams(True, True, companyName, version)
        If officeIDSelectedCount = 1 Then parameters.ChangeParameter("CompanyName", newCompanyName, "")
        parameters.AddNew("StartDate", beginDate, "")
        parameters.AddNew("EndDate", endDate, "")
        parameters.AddNew("TitleInFooter", titleInFooter, "")
        parameters.AddNew("GroupByAcctMgr", grpByAcctMgr, "")
        parameters.AddNew("SortBy", primarySortByText, "")
        parameters.AddNew("OneAcctMgrPerPage", oneAcctMgrPerPage, "")
        parameters.AddNew("CustomName", customName, "")
        parameters.AddNew("BillingManager", billingMgrText, "")
        parameters.AddNew("AccountManager", accountMgrText, "")
        ' SuppressGroups is True when groupCount is 0, and SuppressOffices is True when
        ' officeCount is 1; neither count is a parameter of this function.
        parameters.AddNew("SuppressGroups", groupCount = 0, "")
        parameters.AddNew("SuppressOffices", officeCount = 1, "")

        data1.SetParams(parameters)
        Return data1
    End Function

    ''' <summary>
    ''' Loads the invoice reconciliation partial report. The status filter is appended after the
    ''' script instead of passed in, and rows are ordered down to the invoice number.
    ''' </summary>
    Public Function LoadInvoiceRecPartial( _
            ByVal beginDate As Date,
            ByVal endDate As Date,
            ByVal primarySortByText As String,
            ByVal accountMgrIDs As String,
            ByVal billingMgrIDs As String,
            ByVal contactIDs As String,
            ByVal officeIDSelectedCount As Integer,
            ByVal officeIDs As String,
            ByVal invoiceStatusIDs As String,
            ByVal officeGroupIDs As String,
            ByVal grpByAcctMgr As Boolean,
            ByVal showInvoiceNotes As Boolean,
            ByVal companyName As String, ByVal version As String,
            ByVal newCompanyName As String, ByVal titleInFooter As Boolean,
            ByVal oneAcctMgrPerPage As Boolean, ByVal customName As String,
            ByVal billingMgrText As String, ByVal accountMgrText As String) _
            As ReportDataHolder
        ' Only three placeholders are filled: {0} begin date, {1} end date, {2} sort text with
        ' quotes doubled.
        Dim sql As String = String.Format(
                ReportGenerator.GetReportSQLScript("InvoiceReconciliationPartialReport.sql"),
                beginDate.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture),
                ReportGenerator.EndOfDay(endDate).ToString("MM-dd-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture), SqlText(primarySortByText)
                    )

        If accountMgrIDs <> String.Empty Then
            sql &= " and C.fldAssignedEmpID in (" & ToIdList(accountMgrIDs) & ")"
        End If
        If billingMgrIDs <> String.Empty Then
            sql &= " and C.fldBillingManagerID in (" & ToIdList(billingMgrIDs) & ")"
        End If
        If contactIDs <> String.Empty Then
            sql &= " AND C.fldContactID IN (" & ToIdList(contactIDs) & ")"
        End If
        If officeIDSelectedCount > 0 Then
            sql &= " and isnull( C.fldCompanyID, 0 ) in (" & ToIdList(officeIDs) & ")"
        End If
        ' Here the status filter uses I.fldInvoiceStatusID, while the summary loader sends its
        ' status filter through a script placeholder.
        If invoiceStatusIDs <> String.Empty Then
            sql &= " and I.fldInvoiceStatusID in (" & ToIdList(invoiceStatusIDs) & ")"
        End If
        If officeGroupIDs <> String.Empty Then
            sql &= " and CompanyGroupID in (" & ToIdList(officeGroupIDs) & ")"
        End If

        Dim strSort As String = " order by CompanyGroupID, fldOffice, "
        If grpByAcctMgr Then
            strSort &= "isnull( e.fldSortOrder, 999999 ), e.FullName, e.fldEmployeeID, "
        End If
        ' For "Invoice Number" the company and account keys are skipped, so after the office and
        ' manager keys the invoice number alone decides the order. Any other text puts account
        ' number or company name ahead of it, and fldInvoiceNumber is always the final key.
        If primarySortByText <> "Invoice Number" Then
            If primarySortByText = "Account Number" Then
                strSort &= "isnull(nullif( fldAccountNumber, '' ), 'zzzzzz' ), C.fldCompanyName, "
            Else
                strSort &= "C.fldCompanyName, "
            End If
        End If
        strSort &= "fldInvoiceNumber "
        sql &= strSort

        Dim ds As New dsInvoiceReconciliation
        LinqLayer.ScalarConnection.DTable(sql, ds.invoices)

        Dim report as new rptInvoiceRecPartial
        Dim data1 as new ReportDataHolder(ds, report)

        ' When notes are not wanted, each row's Note is set to empty text so no note content is
        ' printed. With notes wanted, rows are left unchanged.
        For Each row As dsInvoiceReconciliation.invoicesRow In ds.invoices.Rows
            If Not showInvoiceNotes Then row.Note = String.Empty
        Next

        Dim parameters as new CrystalParams(True, True, companyName, version)
        If officeIDSelectedCount = 1 Then parameters.ChangeParameter("CompanyName", newCompanyName, "")
        parameters.AddNew("StartDate", beginDate, "")
        parameters.AddNew("EndDate", endDate, "")
        parameters.AddNew("TitleInFooter", titleInFooter, "")
        parameters.AddNew("GroupByAcctMgr", grpByAcctMgr, "")
        parameters.AddNew("SortBy", primarySortByText, "")
        parameters.AddNew("OneAcctMgrPerPage", oneAcctMgrPerPage, "")
        parameters.AddNew("CustomName", customName, "")
        parameters.AddNew("BillingManager", billingMgrText, "")
        parameters.AddNew("AccountManager", accountMgrText, "")
        parameters.AddNew("SuppressGroups", groupCount = 0, "")
        parameters.AddNew("SuppressOffices", officeCount = 1, "")

        data1.SetParams(parameters)


        ' The element list given to ReportTools.OrderBy puts .number first when sorting by invoice
        ' number and .name first otherwise, mirroring the query sort. The values 0 and 120 are the
        ' same in both calls.
        If primarySortByText = "Invoice Number" Then
            ReportTools.OrderBy(data1.Report, {".number", ".date", ".name"}, 0, 120)
        Else
            ReportTools.OrderBy(data1.Report, {".name", ".number", ".date"}, 0, 120)
        End If

        Return data1
    End Function

    ''' <summary>
    ''' Loads the invoice reconciliation full report. It builds the query like the partial loader,
    ''' except that a company or account key always comes before the invoice number.
    ''' </summary>
    Public Function LoadInvoiceRecFull( _
            ByVal beginDate As Date, ByVal endDate As Date, ByVal primarySortByText As String,
            ByVal accountMgrIDs As String, ByVal billingMgrIDs As String,
            ByVal contactIDs As String, ByVal officeIDSelectedCount As Integer,
            ByVal officeIDs As String,
            ByVal invoiceStatusIDs As String, ByVal officeGroupIDs As String,
            ByVal grpByAcctMgr As Boolean, ByVal showInvoiceNotes As Boolean, ByVal companyName As String,
            ByVal version As String, ByVal newCompanyName As String, ByVal titleInFooter As Boolean,
            ByVal oneAcctMgrPerPage As Boolean, ByVal customName As String,
            ByVal billingMgrText As String, ByVal accountMgrText As String) _
            As ReportDataHolder

        Dim sql As String = String.Format(
                ReportGenerator.GetReportSQLScript("InvoiceReconciliationFullReport.sql"),
                beginDate.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture),
                ReportGenerator.EndOfDay(endDate).ToString("MM-dd-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture), SqlText(primarySortByText)
                    )

        If accountMgrIDs <> String.Empty Then
            sql &= " and C.fldAssignedEmpID in (" & ToIdList(accountMgrIDs) & ")"
        End If
        If billingMgrIDs <> String.Empty Then
            sql &= " and C.fldBillingManagerID in (" & ToIdList(billingMgrIDs) & ")"
        End If
        If contactIDs <> String.Empty Then
            sql &= " AND C.fldContactID IN (" & ToIdList(contactIDs) & ")"
        End If
        If officeIDSelectedCount > 0 Then
            sql &= " and isnull( C.fldCompanyID, 0 ) in (" & ToIdList(officeIDs) & ")"
        End If
        If invoiceStatusIDs <> String.Empty Then
            sql &= " and I.fldInvoiceStatusID in (" & ToIdList(invoiceStatusIDs) & ")"
        End If
        If officeGroupIDs <> String.Empty Then
            sql &= " and CompanyGroupID in (" & ToIdList(officeGroupIDs) & ")"
        End If

        Dim strSort As String = " order by CompanyGroupID, fldOffice, "
        If grpByAcctMgr Then
            strSort &= "isnull( e.fldSortOrder, 999999 ), e.FullName, e.fldEmployeeID, "
        End If

        ' Unlike the partial loader, "Invoice Number" gets no special case here, so it falls into
        ' the company name branch.
        If primarySortByText = "Account Number" Then
            strSort &= "isnull(nullif( fldAccountNumber, '' ), 'zzzzzz' ), C.fldCompanyName, "
        Else
            strSort &= "C.fldCompanyName, "
        End If
        strSort &= "fldInvoiceNumber "
        sql &= strSort

        Dim ds As New dsInvoiceReconciliation

        LinqLayer.ScalarConnection.DTable(sql, ds.invoices)

        ' Here notes are cleared before the report holder is built.
        For Each row As dsInvoiceReconciliation.invoicesRow In ds.invoices.Rows
            If Not showInvoiceNotes Then row.Note = ""
        Next

        Dim report1 As New rptInvoiceRecFull
        Dim data1 As New ReportDataHolder(ds, report1)

        ' Uses the same parameter set as the other invoice loaders, including SuppressGroups and
        ' SuppressOffices derived from groupCount and officeCount.
        Dim parameters as new CrystalParams(True, True, companyName, version)
        If officeIDSelectedCount = 1 Then parameters.ChangeParameter("CompanyName", newCompanyName, "")
        parameters.AddNew("StartDate", beginDate, "")
        parameters.AddNew("EndDate", endDate, "")
        parameters.AddNew("TitleInFooter", titleInFooter, "")
        parameters.AddNew("GroupByAcctMgr", grpByAcctMgr, "")
        parameters.AddNew("SortBy", primarySortByText, "")
        parameters.AddNew("OneAcctMgrPerPage", oneAcctMgrPerPage, "")
        parameters.AddNew("CustomName", customName, "")
        parameters.AddNew("BillingManager", billingMgrText, "")
        parameters.AddNew("AccountManager", accountMgrText, "")
        parameters.AddNew("SuppressGroups", groupCount = 0, "")
        parameters.AddNew("SuppressOffices", officeCount = 1, "")

        data1.SetParams(parameters)

        Return data1
    End Function
End Module
