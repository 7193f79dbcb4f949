' Builds the Crystal Reports time sheet summaries and works out pay-period date ranges from the
' company's payroll settings. The two Load functions fill typed datasets, merging per-employee
' results in the multi-staff case. They attach the datasets and subreport data to the report, hide
' or shift overtime columns, and pass period, employee, overtime-total and signature-note
' parameters through a ReportDataHolder. The all-staff loader runs a stored SQL script; when
' overtime is requested, it writes per-row overtime figures and adds them into a running-total
' tuple that the caller reads afterwards. CalculatePayrollDates picks a begin/end pair for one of
' several modes and hands pay periods to the beginning and ending calculators, which each read the
' company row and apply matching weekly, two-week, monthly and twice-monthly rules.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports NodaTime
Imports DateInterval = Microsoft.VisualBasic.DateInterval

Partial Public Module ReportGenerator

    ''' <summary>
    ''' Fetches each employee's time sheet, PTO, expense and mileage rows separately and merges them
    ''' into four datasets, so the report and its three subreports see the combined rows of every
    ''' listed employee. An empty list gives empty datasets, but the report and its parameters are
    ''' still built.
    ''' </summary>
    Public Function LoadTimeSheetMultiStaffSummaryReport(EmpIDs As List(Of Integer), beginDate As DateTime, endDate As DateTime, includeZeros As Boolean, calculateOvertime As Boolean, overTimeType As Integer, companyid As Integer, companyName As String, version As String) As ReportDataHolder
        Dim ds As New dsTimeSheet
        Dim ds1 As New rptTimeCardAllStaffPTODS
        Dim ds2 As New rptTimeCardStaffExpenseDS
        Dim ds3 As New rptTimeCardStaffMileageDS
        For Each Emp In EmpIDs
            ' Merge combines each employee's rows into the shared dataset; the helper applies the
            ' zero and overtime options per employee.
            ds.Merge(GetTimeSheetStaffSummaryDataForEmployee(Emp, beginDate, endDate, includeZeros, calculateOvertime, overTimeType))
            ds1.Merge(GetRptAllStaffPTOData(Emp, beginDate, endDate))
            ds2.Merge(GetRptTimeCardStaffExpenseData(Emp, beginDate, endDate))
            ds3.Merge(GetRptTimeCardStaffMileageData(Emp, beginDate, endDate))
        Next

        Dim rpt As New rptTimeSheetMultiStaff
        Dim dh As New ReportDataHolder(ds, rpt)

        ' set all the subreports
        rpt.Subreports.Item("rptTimeCardAllStaffPTO.rpt").SetDataSource(ds1)
        rpt.Subreports.Item("rptTimeSheetStaffExpense.rpt").SetDataSource(ds2)
        rpt.Subreports.Item("rptTimeSheetStaffMileage.rpt").SetDataSource(ds3)
        Dim par As New CrystalParams(True, True, companyName, version)
        par.AddNew("PeriodBegin", beginDate)
        par.AddNew("PeriodEnd", endDate)
        ' The company's time-card note is looked up by company ID; nz supplies a default when the
        ' lookup finds nothing.
        par.AddNew("SignatureNote", nz(LinqLayer.ScalarConnection.DLookup("fldTimeCardNote", "tblMyCompanyInfo", "fldCompanyID = " & companyid)))
        dh.SetParams(par)
        Return dh
    End Function
    ''' <summary>
    ''' Builds the summary either for all staff, filtered by salary or hourly, or for one employee.
    ''' The loader fills ds.summary and is handed ot, whose items are read back below for the
    ''' Regular, OverTime and DoubleOverTime parameters, so the loader has to run before those
    ''' parameters are added.
    ''' </summary>
    Public Function LoadTimeSheetSummaryReport(allStaff As Boolean, employeeID As Integer, beginDate As DateTime, endDate As DateTime, includeSalary As Boolean, includeHourly As Boolean, includeZeros As Boolean, calculateOvertime As Boolean, overTimeType As Integer, companyid As Integer, companyName As String, version As String) As ReportDataHolder
        Dim ds As New dsTimeSheet
        ' Regular, overtime and double-overtime totals start at zero; without overtime calculation
        ' they stay zero in the parameters.
        Dim ot As New LinqLayer.Tuple(Of Double, Double, Double)(0, 0, 0)
        If allStaff Then
            GetTimeSheetAllStaffSummaryData(ds, ot, beginDate, endDate, includeSalary, includeHourly, includeZeros, calculateOvertime, overTimeType)
        Else
            GetTimeSheetStaffSummaryData(ds, ot, employeeID, beginDate, endDate, includeZeros, calculateOvertime, overTimeType)
        End If

        Dim rpt As New rptTimeSheetSummary
        Dim dh As New ReportDataHolder(ds, rpt)

        ' set all the subreports
        If allStaff Then
            ' All-staff mode attaches only the PTO subreport, using the overload without an
            ' employee; expense and mileage subreports get data only in single-employee mode.
            rpt.Subreports.Item("rptTimeCardAllStaffPTO2").SetDataSource(GetRptAllStaffPTOData(beginDate, endDate))
        Else
            rpt.Subreports.Item("rptTimeCardAllStaffPTO1").SetDataSource(GetRptAllStaffPTOData(employeeID, beginDate, endDate))
            rpt.Subreports.Item("rptTimeSheetStaffExpense.rpt").SetDataSource(GetRptTimeCardStaffExpenseData(employeeID, beginDate, endDate))
            rpt.Subreports.Item("rptTimeSheetStaffMileage.rpt").SetDataSource(GetRptTimeCardStaffMileageData(employeeID, beginDate, endDate))
        End If
        FormatTimeSheetSummaryReport(rpt, calculateOvertime)
        Dim par As New CrystalParams(True, True, companyName, version)
        par.AddNew("PeriodBegin", beginDate)
        par.AddNew("PeriodEnd", endDate)
        ' This lookup runs in both modes; in all-staff mode it uses whatever employeeID was
        ' passed.
        par.AddNew("Employee", nz(LinqLayer.ScalarConnection.DLookup("FullName", "tblEmployees", "fldEmployeeID = " & employeeID)))
        par.AddNew("Regular", ot.Item1)
        par.AddNew("OverTime", ot.Item2)
        par.AddNew("DoubleOverTime", ot.Item3)
        par.AddNew("SignatureNote", nz(LinqLayer.ScalarConnection.DLookup("fldTimeCardNote", "tblMyCompanyInfo", "fldCompanyID = " & companyid)))
        par.AddNew("AllStaff", allStaff)
        dh.SetParams(par)
        Return dh
    End Function
    ''' <summary>
    ''' Re-lays out the detail report after optional column groups are hidden. Each suppressed group
    ''' sets a flag, and the ElseIf chain then applies a fixed layout for that combination. More
    ''' specific combinations are tested first because the first match ends the chain. With no flag
    ''' set, no branch matches and the designed layout stays. Sizes are strings with a gs suffix
    ''' handed to the ReportTools helpers.
    ''' </summary>
    Private Sub FormatTimeSheetDetailReport(rpt As rptTimeSheetDetail, seperateNotes As Boolean, hideNotes As Boolean, showProjects As Boolean, hideStartEnd As Boolean, calcOverTime As Boolean)
        ' Flags for the suppressed groups: notes, projects, the overtime block, and the start/end
        ' pair.
        Dim noteCombined As Boolean = False
        Dim projCombined As Boolean = False
        Dim regCombined As Boolean = False
        Dim hedCombined As Boolean = False
        Dim notes = ReportTools.Elements(rpt, "#lblNote, #fldNote1")
        Dim projects = ReportTools.Elements(rpt, "#lblProject, #fldProject")
        Dim operations = ReportTools.Elements(rpt, "#lblWorkCode, #fldWorkCode")
        Dim names = ReportTools.Elements(rpt, "#lblName, #fldName")
        If seperateNotes = False Then
            rpt.ReportDefinition.Sections.Item("DetailSection3").SectionFormat.EnableSuppress = True
        End If
        ' Separated notes and hidden notes both take the notes column off the main line, so either
        ' one counts as notes suppressed for the layout below.
        If seperateNotes OrElse hideNotes Then
            notes.Suppress(True)
            noteCombined = True
        End If
        If showProjects = False Then
            projects.Suppress(True)
            projCombined = True
        End If
        If hideStartEnd Then
            ReportTools.Elements(rpt, ".start, .end").Suppress(True)
            hedCombined = True
        End If
        If calcOverTime = False Then
            ReportTools.Elements(rpt, ".overtime").Suppress(True)
            ' The shift is the horizontal distance between the lblReimb and lblReg labels,
            ' measured before anything moves; start and end columns are moved even if they were
            ' hidden just above.
            Dim Offset = ReportTools.Elements(rpt, "#lblReimb")(0).Left - ReportTools.Elements(rpt, "#lblReg")(0).Left
            ReportTools.Elements(rpt, ".start, .end, .bill, .nc, .pto, .total, .lblTotal").Move(Offset)
            regCombined = True
        End If

        If noteCombined AndAlso projCombined AndAlso regCombined AndAlso hedCombined Then
            ' All four groups hidden leaves names and operations alone on the line, so they get
            ' the widest settings.
            names.Width("187gs")
            operations.Pos("232gs").Width("145gs")
        ElseIf noteCombined AndAlso regCombined AndAlso hedCombined Then
            names.Width("138gs")
            operations.Pos("183gs").Width("95gs")
            projects.Pos("282gs").Width("95gs")
        ElseIf regCombined AndAlso projCombined AndAlso hedCombined Then
            names.Width("120gs")
            operations.Pos("165gs").Width("87gs")
            notes.Pos("256gs").Width("121gs")
        ElseIf noteCombined AndAlso projCombined AndAlso regCombined Then
            names.Width("162gs")
            operations.Pos("207gs").Width("120gs")
        ElseIf noteCombined AndAlso projCombined Then
            ' Also taken when notes, projects and start/end are hidden but overtime is shown,
            ' because no earlier branch tests that exact combination.
            names.Width("132gs")
            operations.Pos("177gs").Width("93gs")
        ElseIf projCombined AndAlso regCombined Then
            names.Width("100gs")
            operations.Pos("145gs").Width("72gs")
            notes.Pos("221gs").Width("106gs")
        ElseIf noteCombined AndAlso regCombined Then
            names.Width("118gs")
            operations.Pos("163gs").Width("80gs")
            projects.Pos("247gs").Width("80gs")
        ElseIf hedCombined AndAlso noteCombined Then
            names.Width("104gs")
            operations.Pos("149gs").Width("83gs")
            projects.Pos("236gs").Width("84gs")
        ElseIf hedCombined AndAlso projCombined Then
            names.Width("99gs")
            operations.Pos("144gs").Width("67gs")
            notes.Pos("215gs").Width("105gs")
        ElseIf hedCombined AndAlso regCombined Then
            names.Width("91gs")
            operations.Pos("136gs").Width("62gs")
            projects.Pos("202gs").Width("63gs")
            notes.Pos("269gs").Width("108gs")
        ElseIf regCombined Then
            names.Width("76gs")
            operations.Pos("121gs").Width("52gs")
            projects.Pos("177gs").Width("53gs")
            notes.Pos("234gs").Width("93gs")
        ElseIf projCombined Then
            names.Width("84gs")
            operations.Pos("129gs").Width("52gs")
            notes.Pos("185gs").Width("85gs")
        ElseIf noteCombined Then
            names.Width("84gs")
            operations.Pos("129gs").Width("68gs")
            projects.Pos("201gs").Width("69gs")
        ElseIf hedCombined Then
            ' With only start/end hidden, operations, projects and notes are shifted from where
            ' they are by increasing amounts instead of being set to absolute positions.
            names.Width("67gs")
            operations.Move("15gs").Width("62gs")
            projects.Move("25gs").Width("62gs")
            notes.Move("35gs").Width("76gs")
        End If
    End Sub
    ''' <summary>
    ''' Summary counterpart of the overtime handling: hides the overtime class and shifts
    ''' description and later columns by the distance between the lblReimb and lblReg labels.
    ''' </summary>
    Private Sub FormatTimeSheetSummaryReport(rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument, calculateOverTime As Boolean)
        If calculateOverTime = False Then
            ReportTools.Elements(rpt, ".overtime").Suppress(True)
            Dim Offset = ReportTools.Elements(rpt, "#lblReimb")(0).Left - ReportTools.Elements(rpt, "#lblReg")(0).Left
            ReportTools.Elements(rpt, ".desc, .bill, .nc, .pto, .total, .lblTotal").Move(Offset)
        End If
    End Sub
    ''' <summary>
    ''' Returns a two-element array, begin then end, for the first true flag in the order day, week,
    ''' month, pay period. Any other case, optDateRange and optExpenseReport included (neither is
    ''' read), returns beginRange and endRange unchanged.
    ''' </summary>
    Public Function CalculatePayrollDates(seedDate As Date, companyID As Integer, optCurrentDay As Boolean, optCurrentMonth As Boolean, optCurrentPeriod As Boolean, optCurrentWeek As Boolean, optDateRange As Boolean, optExpenseReport As Boolean, beginRange As Date, endRange As Date) As Date()
        If optCurrentDay Then ' current day to be formatted automatically.
            Return {seedDate, seedDate} '-- set begin and end to current day
        ElseIf optCurrentWeek Then '   or the current week specified.
            ' DayOfWeek counts Sunday as 0, so subtracting it reaches the Sunday on or before
            ' seedDate; e.g. a Wednesday (3) moves back three days and the range ends on Saturday.
            Dim dow As DayOfWeek = seedDate.DayOfWeek
            Dim begin = seedDate.AddDays(-1 * dow)
            Return {begin, begin.AddDays(6)}
        ElseIf optCurrentMonth Then '  or the current month specified.
            ' DaysInMonth supplies the last day, so February and 30-day months come out right;
            ' this mode drops the time of day, while the day and week modes keep it.
            Return {New Date(seedDate.Year, seedDate.Month, 1), New Date(seedDate.Year, seedDate.Month, DateTime.DaysInMonth(seedDate.Year, seedDate.Month))}
        ElseIf optCurrentPeriod Then ' or the current period specified.
            ' Each calculator reads the company row on its own; they share the same period rules,
            ' so the pair describes one period.
            Return {CalculatePayPeriodBeginning(seedDate, companyID), CalculatePayPeriodEnding(seedDate, companyID)}
        Else '                         or the date range specified.
            Return {beginRange, endRange}
        End If
    End Function
    ''' <summary>
    ''' Finds the first day of the pay period that contains dtDate. Period type 1 is weekly, type 2
    ''' is two weeks anchored on the stored end date, type 3 is monthly on that date's day, and type
    ''' 4 uses two start days per month. Years before 1900 are returned as given.
    ''' </summary>
    Public Function CalculatePayPeriodBeginning(dtDate As Date, companyID As Integer) As Date
        If dtDate.Year < 1900 Then Return dtDate
        ' nullif turns a stored period type of 0 into NULL, so the nz default of 2 applies to it
        ' below.
        Dim dataRow = LinqLayer.ScalarConnection.DRow("SELECT nullif(fldPayPeriodID, 0) AS fldPayPeriodID, fldPayRollEndDate, fldMileageRate, IsNull(fldPeriodEndingWeekDay, 0) AS fldPeriodEndingWeekDay, fldPeriod1stBegin, fldPeriod2ndBegin FROM tblMyCompanyInfo WHERE fldCompanyID = @p0", New SqlParameter("@p0", companyID))
        ' A missing end date, or one equal to the nz fallback literal, counts as unset. That is
        ' fatal only for types 2 and 3, or an unset type, which defaults to 2, because those types
        ' anchor on the end date.
        If (nz(dataRow.Item("fldPayRollEndDate"), #1/1/1970#) = #1/1/1970#) And (nz(dataRow.Item("fldPayPeriodID"), 2) = 2 Or nz(dataRow.Item("fldPayPeriodID"), 2) = 3) Then
            Throw New Exception("You must enter a period ending date under Company Info before proceeding")
        End If

        ' dtPeFri becomes the first date on or after dtDate that falls on the period-ending
        ' weekday, with Weekday counting Sunday as 1 through Saturday as 7. E.g. ending day 6 and
        ' a Wednesday (4) add 2 days; a Saturday (7) adds 6+7-7=6, reaching the next Friday. A
        ' stored 0 is below every Weekday value, so it behaves like 7 (Saturday).
        Dim dtPeFri As DateTime
        If Weekday(dtDate) = dataRow.Item("fldPeriodEndingWeekDay") Then
            dtPeFri = dtDate
        End If
        If Weekday(dtDate) > dataRow.Item("fldPeriodEndingWeekDay") Then
            dtPeFri = dtDate.AddDays(dataRow.Item("fldPeriodEndingWeekDay") + 7 - Weekday(dtDate))
        End If
        If Weekday(dtDate) < dataRow.Item("fldPeriodEndingWeekDay") Then
            dtPeFri = dtDate.AddDays(dataRow.Item("fldPeriodEndingWeekDay") - Weekday(dtDate))
        End If

        Dim dtPe As Date = dataRow.Item("fldPayRollEndDate")
        Dim d As Integer = nz(dataRow.Item("fldPayPeriodID"), 2)
        ' A period type outside 1 to 4 matches no case, and the function returns Date's default
        ' value.
        Select Case d
            Case 1
                Return DateAdd(DateInterval.Day, -6, dtPeFri)
            Case 2
                ' DateDiff by Weekday counts whole weeks. An odd count from the stored end date
                ' means dtPeFri closes a period's first week, so the start is 6 days back; an even
                ' count means it closes the second week, so the start is 13 days back. E.g. a
                ' stored end one week after dtPeFri gives 1, so the start is dtPeFri-6, pairing
                ' with the ending calculator's dtPeFri+7.
                If Math.Abs(DateDiff(DateInterval.Weekday, dtPeFri, dtPe)) Mod 2 = 1 Then
                    Return DateAdd(DateInterval.Day, -6, dtPeFri)
                Else
                    Return DateAdd(DateInterval.Day, -13, dtPeFri)
                End If
            Case 3
                ' If dtDate's day has not passed the stored end day, the period ends this month
                ' and began the day after last month's end day; otherwise it began the day after
                ' this month's. E.g. end day 15 and dtDate day 20 give the 16th of dtDate's month.
                Dim offset As Double = DateDiff(DateInterval.Month, dtPe, dtDate)
                If dtPe.Day >= dtDate.Day Then
                    Dim newDate As Date = DateAdd(DateInterval.Month, offset - 1, dtPe)
                    Return newDate.AddDays(1)
                Else
                    Dim newDate As Date = DateAdd(DateInterval.Month, offset, dtPe)
                    Return newDate.AddDays(1)
                End If
            Case 4
                ' Starts 5 and 20: day 3 gives the 1st plus 19 days, moved back a month, i.e. the
                ' previous month's 20th; days 5 to 19 give the 5th; day 20 on gives the 20th.
                Dim currentDay As Integer = DatePart(DateInterval.Day, dtDate)
                Dim start1 As Integer = dataRow.Item("fldPeriod1stBegin")
                Dim start2 As Integer = dataRow.Item("fldPeriod2ndBegin")

                If currentDay < start1 Then
                    Dim d3 As New Date(dtDate.Year, dtDate.Month, 1)
                    d3 = d3.AddDays(start2 - 1)
                    Return d3.AddMonths(-1)
                ElseIf currentDay >= start1 And currentDay < start2 Then
                    Return New DateTime(dtDate.Year, dtDate.Month, start1)
                Else
                    Return New DateTime(dtDate.Year, dtDate.Month, start2)
                End If
        End Select
    End Function
    ''' <summary>
    ''' Finds the last day of the pay period that contains dtDate, with the same period types as
    ''' CalculatePayPeriodBeginning. It does not throw when the stored end date is missing and uses
    ''' the coming Sunday in its place.
    ''' </summary>
    Public Function CalculatePayPeriodEnding(dtDate As Date, companyID As Integer) As Date
        If dtDate.Year < 1900 Then Return dtDate
        Dim dataRow = LinqLayer.ScalarConnection.DRow("SELECT nullif(fldPayPeriodID, 0) AS fldPayPeriodID, fldPayRollEndDate, IsNull(fldMileageRate, 0) AS fldMileageRate, IsNull(fldPeriodEndingWeekDay, 0) AS fldPeriodEndingWeekDay, IsNull(fldPeriod1stBegin, 0) AS fldPeriod1stBegin, IsNull(fldPeriod2ndBegin, 0) AS fldPeriod2ndBegin FROM tblMyCompanyInfo WHERE fldCompanyID = @p0", New SqlParameter("@p0", companyID))
        Dim dtPENotNullable As Object

        dtPENotNullable = dataRow.Item("fldPayRollEndDate")
        Dim offset As Double
        Dim defaultDate As Date = DateTime.Now
        ' Sunday is 0 in DayOfWeek, so adding 7 minus it reaches the next Sunday, a full week
        ' ahead when today is Sunday; only its date part is used.
        defaultDate = defaultDate.AddDays(7 - DateTime.Now.DayOfWeek)


        Dim dtPe As Date = nz(dtPENotNullable, defaultDate.Date)
        Dim newDate As Date

        ' The SQL already turns NULL weekday and start-day values into 0; zero start days are
        ' raised to 1 in the type 4 branch.
        Dim iPeriodEndingWeekDay As Integer = nz(dataRow("fldPeriodEndingWeekDay"), Weekday(dtPe))
        Dim iPeriod1stBegin As Integer = nz(dataRow("fldPeriod1stBegin"), 1)
        Dim iPeriod2ndBegin As Integer = nz(dataRow("fldPeriod2ndBegin"), 1)
        Dim intPeriodID As Integer = nz(dataRow("fldPayPeriodID"), 2)

        Dim dtPeFri As Date
        ' Same next-ending-weekday rule as the beginning calculator, so both reach the same
        ' dtPeFri for a given date.
        If Weekday(dtDate) = iPeriodEndingWeekDay Then
            dtPeFri = dtDate
        ElseIf Weekday(dtDate) > iPeriodEndingWeekDay Then
            dtPeFri = dtDate.AddDays(iPeriodEndingWeekDay + 7 - Weekday(dtDate))
        ElseIf Weekday(dtDate) < iPeriodEndingWeekDay Then
            dtPeFri = dtDate.AddDays(iPeriodEndingWeekDay - Weekday(dtDate))
        End If

        Select Case intPeriodID
            Case 1
                newDate = dtPeFri

            Case 2
                ' An odd week count means dtPeFri closes the first week, so the period ends a week
                ' later; an even count means it ends on dtPeFri.
                If Math.Abs(DateDiff(DateInterval.Weekday, dtPeFri, dtPe)) Mod 2 = 1 Then
                    newDate = DateAdd(DateInterval.Day, 7, dtPeFri)
                Else
                    newDate = dtPeFri
                End If
            Case 3

                ' Ends on the stored end day in dtDate's month if that day has not passed,
                ' otherwise in the next month. E.g. end day 15 and dtDate day 20 give the 15th of
                ' the following month.
                offset = DateDiff(DateInterval.Month, dtPe, dtDate)
                If dtPe.Day >= dtDate.Day Then
                    newDate = DateAdd(DateInterval.Month, offset, dtPe)
                Else
                    newDate = DateAdd(DateInterval.Month, offset + 1, dtPe)
                End If

            Case 4

                Dim currentDay As Long = DatePart(DateInterval.Day, dtDate)
                ' Start days are clamped to the length of dtDate's month, including leap-year
                ' February, so the New Date calls below get a valid day.
                Select Case dtDate.Month
                    Case 2
                        ' check for leap year
                        If Date.IsLeapYear(dtDate.Year) Then
                            If iPeriod1stBegin > 29 Then
                                iPeriod1stBegin = 29
                            End If

                            If iPeriod2ndBegin > 29 Then
                                iPeriod2ndBegin = 29
                            End If
                        Else
                            If iPeriod1stBegin > 28 Then
                                iPeriod1stBegin = 28
                            End If

                            If iPeriod2ndBegin > 28 Then
                                iPeriod2ndBegin = 28
                            End If
                        End If
                    Case 4, 6, 9, 11
                        If iPeriod1stBegin > 30 Then
                            iPeriod1stBegin = 30
                        End If

                        If iPeriod2ndBegin > 30 Then
                            iPeriod2ndBegin = 30
                        End If
                    Case Else

                        If iPeriod1stBegin > 31 Then
                            iPeriod1stBegin = 31
                        End If

                        If iPeriod2ndBegin > 31 Then
                            iPeriod2ndBegin = 31
                        End If
                End Select
                ' A zero start day, coming from a NULL or 0 stored value, is treated as the 1st.
                If iPeriod1stBegin = 0 Then
                    iPeriod1stBegin = 1
                End If

                If iPeriod2ndBegin = 0 Then
                    iPeriod2ndBegin = 1
                End If

                ' Starts 1 and 16, day 10: 10 + (16-10-1) days gives the 15th. On or after start2,
                ' the period ends the day before start1 of next month, so start 1 gives this
                ' month's last day. Before start1, it ends the day before start1 this month.
                If currentDay >= iPeriod1stBegin And currentDay < iPeriod2ndBegin Then
                    newDate = DateAdd(DateInterval.Day, iPeriod2ndBegin - currentDay - 1, dtDate)
                ElseIf currentDay >= iPeriod2ndBegin Then
                    newDate = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, 1, New Date(dtDate.Year, dtDate.Month, iPeriod1stBegin)))
                ElseIf currentDay <= iPeriod1stBegin Then
                    newDate = DateAdd(DateInterval.Day, -1, New Date(dtDate.Year, dtDate.Month, iPeriod1stBegin))
                End If

        End Select
        ' A period type outside 1 to 4 leaves newDate at Date's default value.
        Return newDate
    End Function
    ''' <summary>
    ''' Fills ds.summary for all employees in the range from a stored SQL script. With overtime
    ''' requested, it also computes overtime per row and adds each employee's figures into ot for
    ''' the caller.
    ''' </summary>
    Private Sub GetTimeSheetAllStaffSummaryData(ds As dsTimeSheet, ot As LinqLayer.Tuple(Of Double, Double, Double), beginDate As DateTime, endDate As DateTime, includeSalary As Boolean, includeHourly As Boolean, includeZeros As Boolean, calculateOvertime As Boolean, overTimeType As Integer)
        ' The script reads its inputs from T-SQL variables declared in front of it. Dates use
        ' MM-dd-yyyy with the invariant culture so the text doesn't vary with the machine's
        ' culture; only the date part is sent, so @end is midnight at the start of endDate.
        Dim sql As String = " declare @beg as datetime set @beg = '" & beginDate.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture) & "'"
        sql &= " declare @end as datetime set @end = '" & endDate.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture) & "'"
        sql &= " declare @ShowZeroAmts as bit set @ShowZeroAmts =  " & CInt(Convert.ToInt16(includeZeros))
        ' String.Format fills the script's placeholder with an employee filter: none, salaried
        ' only, or not salaried with NULL counted as hourly. If both flags are false, no script is
        ' appended and only the declarations run.
        If includeSalary And includeHourly Then
            sql &= String.Format(GetReportSQLScript("TimeSheetAllStaffSummaryReport.sql"), "")
        ElseIf includeSalary And Not includeHourly Then
            sql &= String.Format(GetReportSQLScript("TimeSheetAllStaffSummaryReport.sql"), "and fldIsSalary = 1")
        ElseIf Not includeSalary And includeHourly Then
            sql &= String.Format(GetReportSQLScript("TimeSheetAllStaffSummaryReport.sql"), "and isnull( fldIsSalary, 0 ) = 0")
        End If

        LinqLayer.ScalarConnection.DTable(sql, ds.summary)

        ' calculate over time if requested
        If calculateOvertime Then
            Dim overTypeID As Integer = nz(overTimeType, 0)
            Dim counter As Integer = 0
            Dim recCount As Integer = ds.summary.Rows.Count
            ' One calculator serves every row; NormalTime, OverTime and DoubleOverTime are read
            ' right after each CalculateOT call for that employee.
            Dim calc As New LinqLayer.OverTimeCalculator
            For Each dsr As dsTimeSheet.summaryRow In ds.summary.Rows
                counter += 1
                calc.CalculateOT(dsr.fldTimeCardEmployeeID, beginDate, endDate, overTypeID)
                dsr.Regular = calc.NormalTime
                dsr.OverTime = calc.OverTime
                dsr.DoubleOverTime = calc.DoubleOverTime

                ' These totals across all rows reach the report as the Regular, OverTime and
                ' DoubleOverTime parameters.
                ot.Item1 += calc.NormalTime
                ot.Item2 += calc.OverTime
                ot.Item3 += calc.DoubleOverTime
            Next
        End If
    End Sub

End Module
