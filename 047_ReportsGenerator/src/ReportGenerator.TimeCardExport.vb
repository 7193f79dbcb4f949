' Builds typed datasets for staff time-card reports and exports Crystal reports to PDF. Each
' builder runs SQL against the time-card tables and fills one table of its dataset. The staff
' summary path fills the summary table from a shared SQL script. It can also run an overtime
' calculator on each row and add the regular, overtime and double-time figures into a tuple. The
' caller then writes those totals onto the first summary row, beside column sums for PTO, total,
' billable and reimbursable time. The expense, mileage and PTO queries keep dates inside an
' inclusive range and, where an ID is given, one employee. ExportReport sets parameter values
' before it exports to a disk file, and GetReportStream exports an invoice report to a stream.
Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports Common.Logging
Imports NodaTime

Partial Public Module ReportGenerator
#Region "MISC REPORTS LOGIC"
    ''' <summary>
    ''' Report totals live only on the first summary row. If the query returns no rows, no totals
    ''' are written and the empty dataset is returned. When calculateOvertime is False, nothing is
    ''' added to the tuple.
    ''' </summary>
    Private Function GetTimeSheetStaffSummaryDataForEmployee(employeeID As Int32, beginDate As Date, endDate As Date, includeZeros As Boolean, calculateOvertime As Boolean, overTimeType As Integer) As dsTimeSheet
        Dim ds As New dsTimeSheet
        Dim ot As New LinqLayer.Tuple(Of Double, Double, Double)
        ' This call must run first, because it fills ds.summary and the ot sums that the
        ' assignments below read.
        GetTimeSheetStaffSummaryData(ds, ot, employeeID, beginDate, endDate, includeZeros, calculateOvertime, overTimeType)
        If ds.summary.Rows.Count > 0 Then
            ds.summary.Rows(0)("TotalRegularHours") = ot.Item1
            ds.summary.Rows(0)("TotalOverTimeHours") = ot.Item2
            ds.summary.Rows(0)("TotalDoubleTimeHours") = ot.Item3
            ' Each sum runs over every summary row, row 0 included. For example, PaidTimeOff
            ' values 2, 0 and 6 give TotalPTOHours 8 on the first row.
            ds.summary.Rows(0)("TotalPTOHours") = ds.summary.Sum(Function(x) x("PaidTimeOff"))
            ds.summary.Rows(0)("TotalHours") = ds.summary.Sum(Function(x) x("fldTimeCardTotalTime"))
            ds.summary.Rows(0)("TotalBillableHours") = ds.summary.Sum(Function(x) x("fldTimeCardBillableTime"))
            ds.summary.Rows(0)("TotalReimbursable") = ds.summary.Sum(Function(x) x("Reimbursables"))
        End If

        Return ds
    End Function

#Region "TIMESHEET STAFF SUMMARY REPORT"
    Private Sub GetTimeSheetStaffSummaryData(ds As dsTimeSheet, ot As LinqLayer.Tuple(Of Double, Double, Double), employeeID As Int32, beginDate As Date, endDate As Date, includeZeros As Boolean, calculateOvertime As Boolean, overTimeType As Integer)
        ' Invariant culture keeps the month-day-year order fixed whatever the thread culture is.
        ' @beg includes the time of day, but @end is written as a date only, so it takes midnight
        ' of that date. @ShowZeroAmts gets 1 for True and 0 for False.
        Dim sql As String = $" declare @beg as datetime set @beg = '{beginDate.ToString("MM-dd-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)}'" &
                            $" declare @end as datetime set @end = '{endDate.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture)}'" &
                            $" declare @emp as int set @emp = {employeeID}" &
                            $" declare @ShowZeroAmts as bit set @ShowZeroAmts =  {Convert.ToInt16(includeZeros)}" +
                            GetReportSQLScript("TimeSheetStaffSummaryReport.sql")
        LinqLayer.ScalarConnection.DTable(sql, ds.summary)

        ' For each row, the employee, the row's date and the overtime type go to one calculator
        ' instance. Its three results are read right after that row's call and before the next
        ' row's call, so they are both stored on the row and added to the running totals.
        If calculateOvertime Then
            Dim c = 0
            Dim otType As Integer = CInt(nz(overTimeType, 0))
            Dim otCalc = New LinqLayer.OverTimeCalculator
            For Each row As dsTimeSheet.summaryRow In ds.summary.Rows
                c += 1
                otCalc.CalculateOT(employeeID, row.fldTimeCardDate, otType)
                row.Regular = otCalc.NormalTime
                row.OverTime = otCalc.OverTime
                row.DoubleOverTime = otCalc.DoubleOverTime

                ot.Item1 += otCalc.NormalTime
                ot.Item2 += otCalc.OverTime
                ot.Item3 += otCalc.DoubleOverTime
            Next
        End If
    End Sub
#End Region

#End Region

#Region "RptTimeCardStaffExpense"
    ''' <summary>
    ''' Amount adds the markup and counts a null markup as 0. For example, 100 with a null markup
    ''' gives 100, and 100 with a markup of 15 gives 115. Expenses whose code equals the company's
    ''' sales-tax expense code are left out. The isnull(..., -1) matters when no such code is set: a
    ''' comparison with NULL is never true, so without it every row would be dropped.
    ''' </summary>
    Private Function GetRptTimeCardStaffExpenseData(EmployeeID As Integer, PeriodBegin As Date, PeriodEnd As Date) As rptTimeCardStaffExpenseDS
        Dim ds As New rptTimeCardStaffExpenseDS

        Dim sql As String = $"SELECT fldTimeCardEmployeeID AS EmployeeID, fldTimeCardID AS TimeCardID, " &
            $"fldTimeCardDate AS TimeCardDate, fldTCExpenseDesc AS ExpenseDesc, " &
            $"fldTCExpenseReimburse AS Reimbursable, fldTCExpenseBillable AS Billable," &
            $" fldTCExpenseAmount + isnull(fldTCExpenseMarkupAmt, 0) AS Amount, fldTCExpenseCodeDesc AS ExpenseCodeDesc" &
            $" FROM tblTimeCardExpense TCE" &
            $" INNER JOIN tblTimeCard TC ON TC.fldTimeCardID = TCE.fldTCExpenseTimeCardID" &
            $" INNER JOIN valTblTimeCardExpenseCode E ON E.fldTCExpenseCodeID = TCE.fldTCExpenseCodeID inner join tblContacts c on c.fldContactID = fldTimeCardContactID inner join tblMyCompanyInfo i on i.fldCompanyID = c.fldCompanyID" &
            $" WHERE fldTimeCardDate >= '{Extentions.ToSQLShortDateFormat(PeriodBegin)}' AND fldTimeCardDate <= '{Extentions.ToSQLShortDateFormat(PeriodEnd)}' AND fldTimeCardEmployeeID = {EmployeeID} and tce.fldTCExpenseCodeID != isnull( i.fldSalesTaxExpenseCode, -1 )" &
            $" order by fldTimeCardDate, fldTimeCardID"


        LinqLayer.ScalarConnection.DTable(sql, ds.Expenses)
        Return ds
    End Function
#End Region

#Region "RptTimeCardStaffMileage"
    ''' <summary>
    ''' Amount is miles times cost per mile plus the flat rate, with each null counted as 0. For
    ''' example, 120 miles at 0.5 plus a flat 10 gives 70, and a null cost per mile leaves only the
    ''' flat rate.
    ''' </summary>
    Private Function GetRptTimeCardStaffMileageData(EmployeeID As Integer, PeriodBegin As Date, PeriodEnd As Date) As rptTimeCardStaffMileageDS
        Dim ds As New rptTimeCardStaffMileageDS
        Dim sql As String = $"SELECT fldTimeCardEmployeeID AS EmployeeID, fldTimeCardID AS TimeCardID, fldTimeCardDate AS TimeCardDate," &
            $" fldTCMileageStart AS StartMileage, fldTCMileageStop AS EndMileage, " &
            $" fldTCMileageTotal AS TotalMileage, fldTCMileageReimbursable AS Reimbursable, fldTCMileageBillable AS Billable, isnull(fldTCMileageTotal, 0) * isnull(fldTCMileageCostPerMile, 0) + isnull(fldTCMileageFlatRate, 0) AS Amount" &
            $" FROM tblTimeCardMileage TCM" &
            $" INNER JOIN tblTimeCard TC ON TC.fldTimeCardID = TCM.fldTCMileageTimeCardID" &
            $" WHERE fldTimeCardDate >= '{Extentions.ToSQLShortDateFormat(PeriodBegin)}' AND fldTimeCardDate <= '{Extentions.ToSQLShortDateFormat(PeriodEnd)}' AND fldTimeCardEmployeeID = {EmployeeID}" &
            $" order by fldTimeCardDate, fldTimeCardID"
        LinqLayer.ScalarConnection.DTable(sql, ds.Mileage)
        Return ds
    End Function
#End Region

#Region "RptTimeCardAllStaffPTO"
    ''' <summary>
    ''' Selects time cards for every employee whose work code is flagged as paid time off. Rows are
    ''' ordered by employee and then date, so each employee's rows come out together.
    ''' </summary>
    Private Function GetRptAllStaffPTOData(PeriodBegin As Date, PeriodEnd As Date) As rptTimeCardAllStaffPTODS
        Dim ds As New rptTimeCardAllStaffPTODS
        Dim sql As String = $"SELECT fldTimeCardID, fldTimeCardDate, fldTimeCardEmployeeID, fldWorkCodeDesc AS WorkCodeDesc, fldTimeCardTotalTime AS PTOHrs" &
            $" FROM tblTimeCard TC" &
            $" INNER JOIN valTblWorkCodes WC ON WC.fldWorkCodeID = TC.fldTimeCardWorkCodeID" &
            $" WHERE WC.fldPaidTimeOff = 1" &
            $" AND fldTimeCardDate >= '{Extentions.ToSQLShortDateFormat(PeriodBegin)}' AND fldTimeCardDate <= '{Extentions.ToSQLShortDateFormat(PeriodEnd)}'" &
            $" order by fldTimeCardEmployeeID, fldTimeCardDate"
        LinqLayer.ScalarConnection.DTable(sql, ds.PTODetails)
        Return ds
    End Function

    ''' <summary>
    ''' Runs the same PTO query limited to one employee; this overload is chosen by the extra
    ''' leading EmployeeID argument.
    ''' </summary>
    Private Function GetRptAllStaffPTOData(EmployeeID As Integer, PeriodBegin As Date, PeriodEnd As Date) As rptTimeCardAllStaffPTODS
        Dim ds As New rptTimeCardAllStaffPTODS
        Dim sql As String = $"SELECT fldTimeCardID, fldTimeCardDate, fldTimeCardEmployeeID, fldWorkCodeDesc AS WorkCodeDesc, fldTimeCardTotalTime AS PTOHrs" &
            $" FROM tblTimeCard TC" &
            $" INNER JOIN valTblWorkCodes WC ON WC.fldWorkCodeID = TC.fldTimeCardWorkCodeID" &
            $" WHERE WC.fldPaidTimeOff = 1" &
            $" AND fldTimeCardDate >= '{Extentions.ToSQLShortDateFormat(PeriodBegin)}' AND fldTimeCardDate <= '{Extentions.ToSQLShortDateFormat(PeriodEnd)}'" &
            $" AND fldTimeCardEmployeeID = {EmployeeID}" &
            $" order by fldTimeCardEmployeeID, fldTimeCardDate"
        LinqLayer.ScalarConnection.DTable(sql, ds.PTODetails)
        Return ds
    End Function

#End Region

#Region "SHARED CRYSTAL FUNCTIONS"

    ''' <summary>
    ''' All parameter values are applied before Export, so the exported file reflects them. A
    ''' parameter that carries a report name is set on that named subreport, and any other parameter
    ''' is set on the main report. The output is always a PDF written to reportFilePath.
    ''' </summary>
    Public Sub ExportReport(holder As ReportDataHolder, logger As ILog, reportFilePath As String)
        Try
            logger.Trace("[Report Automation Module] Setting report parameter fields.")

            For Each pf As ParameterField In holder.ParameterFieldInfo
                If Not String.IsNullOrWhiteSpace(pf.ReportName) Then _
                    holder.Report.SetParameterValue(pf.Name, pf.CurrentValues, pf.ReportName) _
                    Else holder.Report.SetParameterValue(pf.Name, pf.CurrentValues)
            Next

            logger.Trace("[Report Automation Module] Exporting custom report.")
            Dim destOpts As New DiskFileDestinationOptions
            Dim formatOpts As New PdfRtfWordFormatOptions

            destOpts.DiskFileName = reportFilePath
            With holder.Report.ExportOptions
                .ExportDestinationType = ExportDestinationType.DiskFile
                .ExportFormatType = ExportFormatType.PortableDocFormat
                .ExportDestinationOptions = destOpts
                .ExportFormatOptions = formatOpts
            End With

            holder.Report.Export()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The Using block disposes the report document once the export finishes. The returned stream
    ''' outlives that document, and closing it is left to the caller.
    ''' </summary>
    Public Function GetReportStream(inv As LinqLayer.Invoice) As Stream
        Using rdoc = GenerateInvoiceReportInfo(inv)
            Return rdoc.ExportToStream(ExportFormatType.PortableDocFormat)
        End Using
    End Function
#End Region


End Module
