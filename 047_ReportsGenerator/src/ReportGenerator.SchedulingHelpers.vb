' Computes the next delivery date of recurring custom reports, builds SQL filter fragments, runs
' the WIP summary query and formats contact data for report output. GenerateNextOccurrenceInSeries
' relies on the two GetDay overloads to place dates in a month and on the two GetDayOfWeek
' converters to move between the report's day values and NodaTime days. GetBillingSQLWhere and the
' contact filter of LoadWIPSummaryData pass every ID list through ToIdList, so only parsed
' integers reach the query text while column names go in as given. nz and StripNumber back the
' formatting helpers, which clean values before they are shown.
Imports NodaTime
Imports LinqLayer
Imports Common.Logging
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Xml.Serialization
Imports OTP_qniL

Partial Module ReportGenerator

    ''' <summary>
    ''' Returns the date, with the time of day dropped, of the first delivery after the current
    ''' minute. It first places tmp on a starting candidate for the recurrence type, then the loop
    ''' tests candidate plus DeliveryTime against now and, when that isn't later, steps tmp forward
    ''' by DeliveryInterval units of that type. DeliveryInstance and DeliveryMonthOfYear are
    ''' zero-based here, hence the + 1 wherever they are used.
    ''' </summary>
    Public Function GenerateNextOccurrenceInSeries(customReport As CustomReports, Optional firstRun As Boolean = False) As DateTime
        ' Seconds are left out, so a delivery time equal to the current minute is not later than
        ' now and counts as already passed.
        Dim now As LocalDateTime = New LocalDate(Date.Now.Year, Date.Now.Month, Date.Now.Day) + New LocalTime(Date.Now.Hour, Date.Now.Minute) ' use minute precision
        ' The starting candidate is today; Daily keeps it, since it has no case in the first
        ' Select.
        Dim tmp As New LocalDate(Date.Now.Year, Date.Now.Month, Date.Now.Day)

        Select Case customReport.DeliveryRecurrenceType
            Case Utility.AutomationRecurType.MonthlySpecificDay
                ' The configured day in the current month, clamped by GetDay to the month's
                ' length; day 31 in a 30-day month becomes the 30th.
                tmp = GetDay(New LocalDate(Date.Now.Year, Date.Now.Month, 1), customReport.DeliveryDayOfMonth)

            Case Utility.AutomationRecurType.MonthlySpecificWeekDay
                ' The instance is zero-based, so 0 asks GetDay for the first matching weekday of
                ' this month.
                tmp = GetDay(New LocalDate(Date.Now.Year, Date.Now.Month, 1), customReport.DeliveryInstance + 1, GetDayOfWeek(customReport.DeliveryDayOfTheWeekMask))

            Case Utility.AutomationRecurType.Weekly
                ' Walks forward a day at a time until the day is in the weekday mask and its
                ' delivery time isn't before now. Each time the walk reaches a Sunday it also
                ' skips DeliveryInterval - 1 whole weeks, so interval 1 adds nothing and interval
                ' 2 passes over one week each time.
                While ((tmp + New LocalTime(customReport.DeliveryTime.Hour, customReport.DeliveryTime.Minute)) < now) OrElse Not customReport.DeliveryDayOfTheWeekMask.HasFlag(GetDayOfWeek(tmp.DayOfWeek))
                    tmp += Period.FromDays(1)
                    If tmp.DayOfWeek = NodaTime.IsoDayOfWeek.Sunday Then
                        tmp += Period.FromWeeks(customReport.DeliveryInterval - 1)
                    End If
                End While

            Case Utility.AutomationRecurType.YearlySpecificDay
                ' DeliveryMonthOfYear is zero-based, so 0 gives January; the day is clamped to
                ' that month's length in the current year.
                tmp = GetDay(New LocalDate(Date.Now.Year, customReport.DeliveryMonthOfYear + 1, 1), customReport.DeliveryDayOfMonth)

            Case Utility.AutomationRecurType.YearlySpecificWeekDay
                tmp = GetDay(New LocalDate(Date.Now.Year, customReport.DeliveryMonthOfYear + 1, 1), customReport.DeliveryInstance + 1, GetDayOfWeek(customReport.DeliveryDayOfTheWeekMask))

        End Select

        ' The loop ends only when a candidate lies strictly after now, so every branch below has
        ' to move tmp to a later date on each pass.
        While (True)
            Dim d As LocalDateTime = tmp + New LocalTime(customReport.DeliveryTime.Hour, customReport.DeliveryTime.Minute)

            If d > now Then
                Dim n As LocalDateTime = d

                ' Only the calendar date is returned, so the caller gets midnight of the delivery
                ' day rather than the delivery time.
                Return New Date(n.Year, n.Month, n.Day)
            End If


            Select Case customReport.DeliveryRecurrenceType
                Case Utility.AutomationRecurType.Daily
                    ' Example: interval 2, delivery at 09:00, now 10:30 today. Today's 09:00 is
                    ' past, so tmp becomes today plus 2 days and the next pass returns that date.
                    tmp = tmp.PlusDays(customReport.DeliveryInterval)

                Case Utility.AutomationRecurType.MonthlySpecificDay
                    ' GetDay uses only the year and month of its argument, so the month is
                    ' advanced from its first day and the requested day is re-clamped for the new
                    ' month: the 31st gives the 28th or 29th in February and the 31st again in
                    ' March.
                    Dim month As New LocalDate(tmp.Year, tmp.Month, 1)
                    tmp = GetDay(month.PlusMonths(customReport.DeliveryInterval), customReport.DeliveryDayOfMonth)

                Case Utility.AutomationRecurType.MonthlySpecificWeekDay
                    Dim month As New LocalDate(tmp.Year, tmp.Month, 1)
                    tmp = GetDay(month.PlusMonths(customReport.DeliveryInterval), customReport.DeliveryInstance + 1, GetDayOfWeek(customReport.DeliveryDayOfTheWeekMask))

                Case Utility.AutomationRecurType.Weekly
                    ' This is the same walk as the initial Weekly case, but with <= so a candidate
                    ' that just failed the test is stepped past even when it equals now.
                    While ((tmp + New LocalTime(customReport.DeliveryTime.Hour, customReport.DeliveryTime.Minute)) <= now) OrElse Not customReport.DeliveryDayOfTheWeekMask.HasFlag(GetDayOfWeek(tmp.DayOfWeek))
                        tmp += Period.FromDays(1)
                        If tmp.DayOfWeek = NodaTime.IsoDayOfWeek.Sunday Then
                            tmp += Period.FromWeeks(customReport.DeliveryInterval - 1)
                        End If
                    End While

                Case Utility.AutomationRecurType.YearlySpecificDay
                    ' The configured month is rebuilt in tmp's year before interval years are
                    ' added, so the month stays DeliveryMonthOfYear wherever tmp lies in the year.
                    Dim month As New LocalDate(tmp.Year, customReport.DeliveryMonthOfYear + 1, 1)
                    tmp = GetDay(month.PlusYears(customReport.DeliveryInterval), customReport.DeliveryDayOfMonth)

                Case Utility.AutomationRecurType.YearlySpecificWeekDay
                    Dim month As New LocalDate(tmp.Year, customReport.DeliveryMonthOfYear + 1, 1)
                    tmp = GetDay(month.PlusYears(customReport.DeliveryInterval), customReport.DeliveryInstance + 1, GetDayOfWeek(customReport.DeliveryDayOfTheWeekMask))

            End Select
        End While
    End Function

    ''' <summary>
    ''' Produces a condition, starting with " and ", that keeps a row only when contact
    ''' c.fldContactID belongs to at least one of the given groups with ContactTypeID = 1. An empty
    ''' list gives an empty string. Each ID goes through CInt, so a value that can't convert throws
    ''' and only integers reach the SQL text.
    ''' </summary>
    Public Function GetContactGroupsWhere(contactGroupIDs As List(Of Object)) As String
        Dim retVal As String = String.Empty
        If contactGroupIDs.Any Then
            retVal &= " and ( select count( ContactGroupContactID ) from ContactGroupContact where ContactID = c.fldContactID and ContactGroupID in ( " & String.Join(",", contactGroupIDs.Select(Function(x) CInt(x)).ToList()) & " ) and ContactTypeID = 1 ) > 0 "
        End If
        Return retVal
    End Function

    ''' <summary>
    ''' Reads a SQL script from the project resources by file name with ".sql" removed, so
    ''' "WIPSummaryReport.sql" reads the resource "WIPSummaryReport". The newLine padding keeps text
    ''' appended later, such as the GROUP BY in LoadWIPSummaryData, on its own line.
    ''' </summary>
    Private Function GetReportSQLScript(filename As String) As String
        Dim script As String = My.Resources.ResourceManager.GetString(filename.Replace(".sql", String.Empty))
        Return newLine + script + newLine
    End Function


    ''' <summary>
    ''' Normalises a comma-separated ID string to plain integers. Pieces are trimmed, empty ones
    ''' dropped, and each is parsed as a Long with the invariant culture, so " 5, 12,,7 " becomes
    ''' "5,12,7". A piece that isn't an integer throws FormatException and one beyond Long's range
    ''' throws OverflowException. Input with no pieces yields an empty string.
    ''' </summary>
    Private Function ToIdList(ids As String) As String
        Return String.Join(",", ids.Split(","c).Select(Function(x) x.Trim()).Where(Function(x) x <> String.Empty).Select(Function(x) Long.Parse(x, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture)))
    End Function

    ''' <summary>
    ''' Replaces Nothing and DBNull.Value with retval, which defaults to an empty string; any other
    ''' value is returned unchanged.
    ''' </summary>
    Private Function nz(value As Object, Optional retval As Object = "") As Object
        If IsNothing(value) Then Return retval
        If value Is DBNull.Value Then Return retval
        Return value
    End Function

    ''' <summary>
    ''' Finds the instance-th occurrence of dayOfWeek in month's month. Instances above 5 are
    ''' treated as 5, and an occurrence that would fall into the next month steps back a week, so 5
    ''' means the last one. Example: in a 30-day month starting on a Wednesday, asking for the 5th
    ''' Friday gives the 3rd plus four weeks, which is the next month's 1st, so the 24th is
    ''' returned. No return type is declared, so callers receive the LocalDate as Object.
    ''' </summary>
    Private Function GetDay(month As LocalDate, instance As Integer, dayOfWeek As IsoDayOfWeek)
        instance = System.Math.Min(instance, 5)

        Dim tmp As New LocalDate(month.Year, month.Month, 1)

        ' Next always moves strictly forward, so the 1st is kept as it is when it already falls on
        ' the wanted weekday.
        If tmp.DayOfWeek <> dayOfWeek Then
            tmp = tmp.[Next](dayOfWeek)
        End If
        ' Adding instance - 1 weeks turns the first occurrence into the requested one; instance 1
        ' adds nothing.
        tmp += Period.FromWeeks(instance - 1)

        If tmp.Month <> month.Month Then
            tmp -= Period.FromWeeks(1)
        End If
        Return tmp
    End Function

    ''' <summary>
    ''' Builds the given day in month's year and month, lowering it to the month's last day when it
    ''' is too large; day 31 in a 28-day February gives the 28th.
    ''' </summary>
    Private Function GetDay(month As LocalDate, day As Integer) As LocalDate
        Dim maxDay As Integer = CalendarSystem.Iso.GetDaysInMonth(month.Year, month.Month)

        If day > maxDay Then day = maxDay

        Return New LocalDate(month.Year, month.Month, day)
    End Function

    ''' <summary>
    ''' Converts one AutomationDaysOfWeek value to NodaTime's day. Any value other than the seven
    ''' listed matches no case and returns the enum's default.
    ''' </summary>
    Private Function GetDayOfWeek(day As Utility.AutomationDaysOfWeek) As IsoDayOfWeek
        Dim retVal As IsoDayOfWeek
        Select Case day
            Case Utility.AutomationDaysOfWeek.Monday
                retVal = NodaTime.IsoDayOfWeek.Monday
            Case Utility.AutomationDaysOfWeek.Tuesday
                retVal = NodaTime.IsoDayOfWeek.Tuesday
            Case Utility.AutomationDaysOfWeek.Wednesday
                retVal = NodaTime.IsoDayOfWeek.Wednesday
            Case Utility.AutomationDaysOfWeek.Thursday
                retVal = NodaTime.IsoDayOfWeek.Thursday
            Case Utility.AutomationDaysOfWeek.Friday
                retVal = NodaTime.IsoDayOfWeek.Friday
            Case Utility.AutomationDaysOfWeek.Saturday
                retVal = NodaTime.IsoDayOfWeek.Saturday
            Case Utility.AutomationDaysOfWeek.Sunday
                retVal = NodaTime.IsoDayOfWeek.Sunday
        End Select
        Return retVal
    End Function

    ''' <summary>
    ''' This is the reverse conversion. The Weekly recurrence uses it to test a date's weekday
    ''' against DeliveryDayOfTheWeekMask with HasFlag.
    ''' </summary>
    Private Function GetDayOfWeek(day As IsoDayOfWeek) As Utility.AutomationDaysOfWeek
        Dim retVal As Utility.AutomationDaysOfWeek
        Select Case day
            Case IsoDayOfWeek.Monday
                retVal = Utility.AutomationDaysOfWeek.Monday
            Case IsoDayOfWeek.Tuesday
                retVal = Utility.AutomationDaysOfWeek.Tuesday
            Case IsoDayOfWeek.Wednesday
                retVal = Utility.AutomationDaysOfWeek.Wednesday
            Case IsoDayOfWeek.Thursday
                retVal = Utility.AutomationDaysOfWeek.Thursday
            Case IsoDayOfWeek.Friday
                retVal = Utility.AutomationDaysOfWeek.Friday
            Case IsoDayOfWeek.Saturday
                retVal = Utility.AutomationDaysOfWeek.Saturday
            Case IsoDayOfWeek.Sunday
                retVal = Utility.AutomationDaysOfWeek.Sunday
        End Select
        Return retVal
    End Function

    ''' <summary>
    ''' Builds a WHERE body with no leading " and " from pairs of a column expression and a
    ''' comma-separated ID list. Each pair adds "column in (ids)" only when both parts are
    ''' non-empty, and the parts are joined with " and ". IDs pass through ToIdList while column
    ''' names are inserted as given. Example: AccountMgrField "a.Mgr" with " 3,4" and StaffField
    ''' "s.ID" with "9" give "a.Mgr in (3,4) and s.ID in (9)". With no filters the result is an
    ''' empty string.
    ''' </summary>
    Private Function GetBillingSQLWhere(Optional AccountMgrField As String = "", Optional AccountMgrIDs As String = "",
                                        Optional BillingMgrField As String = "", Optional BillingMgrIDs As String = "",
                                        Optional ContactField As String = "", Optional ContactIDs As String = "",
                                        Optional ExpenseCodeField As String = "", Optional ExpenseCodeIDs As String = "",
                                        Optional OfficeField As String = "", Optional OfficeIDs As String = "",
                                        Optional ProjectTypeField As String = "", Optional ProjectTypeIDs As String = "",
                                        Optional StaffField As String = "", Optional StaffIDs As String = "",
                                        Optional WorkCodeField As String = "", Optional WorkCodeIDs As String = "",
                                        Optional InvoiceCodeField As String = "", Optional BillingStatusSelectedIndex As Integer = -1, Optional BillingStatusSelectedValue As String = "",
                                        Optional DepartmentField As String = "", Optional DepartmentIDs As String = "",
                                        Optional ProjectYearField As String = "", Optional ProjectYearIDs As String = "",
                                        Optional EntityTypeField As String = "", Optional BillingEntityTypeIDs As String = "",
                                        Optional InvoiceStatusField As String = "", Optional InvoiceStatusSelectedIndex As Integer = -1, Optional InvoiceStatusIDs As String = ""
                                        )

        Dim WhereBuilder As New List(Of String)

        If AccountMgrField <> String.Empty AndAlso AccountMgrIDs <> String.Empty Then
            WhereBuilder.Add(AccountMgrField & " in (" & ToIdList(AccountMgrIDs) & ")")
        End If

        If BillingMgrField <> String.Empty AndAlso BillingMgrIDs <> String.Empty Then
            WhereBuilder.Add(BillingMgrField & " in (" & ToIdList(BillingMgrIDs) & ")")
        End If

        If ContactField <> String.Empty AndAlso ContactIDs <> String.Empty Then
            WhereBuilder.Add(ContactField & " in (" & ToIdList(ContactIDs) & ")")
        End If

        If ExpenseCodeField <> String.Empty AndAlso ExpenseCodeIDs <> String.Empty Then
            WhereBuilder.Add(ExpenseCodeField & " in (" & ToIdList(ExpenseCodeIDs) & ")")
        End If

        ' And evaluates both comparisons, which gives the same outcome as AndAlso here because
        ' neither has side effects.
        If OfficeField <> String.Empty And OfficeIDs <> String.Empty Then
            WhereBuilder.Add(OfficeField & " in (" & ToIdList(OfficeIDs) & ")")
        End If

        If ProjectTypeField <> String.Empty AndAlso ProjectTypeIDs <> String.Empty Then
            WhereBuilder.Add(ProjectTypeField & " in (" & ToIdList(ProjectTypeIDs) & ")")
        End If

        If ProjectYearField <> String.Empty AndAlso ProjectYearIDs <> String.Empty Then
            WhereBuilder.Add(ProjectYearField & " in (" & ToIdList(ProjectYearIDs) & ")")
        End If


        If StaffField <> String.Empty AndAlso StaffIDs <> String.Empty Then
            WhereBuilder.Add(StaffField & " in (" & ToIdList(StaffIDs) & ")")
        End If

        If WorkCodeField <> String.Empty AndAlso WorkCodeIDs <> String.Empty Then
            WhereBuilder.Add(WorkCodeField & " in (" & ToIdList(WorkCodeIDs) & ")")
        End If

        ' The billing and invoice status filters are gated on the selected index, not on the value
        ' text, and -1 means nothing is selected. Billing status compares with "=", so
        ' BillingStatusSelectedValue takes a single ID.
        If InvoiceCodeField <> String.Empty AndAlso BillingStatusSelectedIndex > -1 Then
            WhereBuilder.Add(InvoiceCodeField & " = " & ToIdList(BillingStatusSelectedValue))
        End If

        If DepartmentField <> String.Empty AndAlso DepartmentIDs <> String.Empty Then
            WhereBuilder.Add(DepartmentField & " in (" & ToIdList(DepartmentIDs) & ")")
        End If

        If EntityTypeField <> String.Empty AndAlso BillingEntityTypeIDs <> String.Empty Then
            WhereBuilder.Add(EntityTypeField & " in (" & ToIdList(BillingEntityTypeIDs) & ")")
        End If

        If InvoiceStatusField <> String.Empty AndAlso InvoiceStatusSelectedIndex > -1 Then
            WhereBuilder.Add(InvoiceStatusField & " in (" & ToIdList(InvoiceStatusIDs) & ")")
        End If


        ' Conditions appear in the order of the checks above, not in parameter order.
        Return String.Join(" and ", WhereBuilder.ToArray)
    End Function

    ''' <summary>
    ''' Fills ds.summary by running the WIPSummaryReport script four times, once per grouping label,
    ''' with the same dates and filter. The script is a format string: the label, begin date, end
    ''' date with time, WHERE additions and contact column prefix fill placeholders {0} to {4}, so
    ''' any literal braces in the resource must be doubled for String.Format. Type 2 adds
    ''' fldContactID to the grouping and ordering.
    ''' </summary>
    Private Sub LoadWIPSummaryData(ds As dsWIP, type As Integer, accountMgrIDs As String, billingMgrIDs As String, workCodeIDs As String, departmentIDs As String, staffIDs As String, officeIDs As String, projectIDs As String, contactIDs As String, grpByBillingGrpMembers As Boolean, beginDate As Date, endDate As Date)
        Dim script As String = GetReportSQLScript("WIPSummaryReport.sql")
        Dim where As String = String.Empty
        where &= If(accountMgrIDs <> String.Empty, ToSQL("bc.fldAssignedEmpID", accountMgrIDs, " and "), String.Empty)
        where &= If(billingMgrIDs <> String.Empty, ToSQL("bc.fldBillingManagerID", billingMgrIDs, " and "), String.Empty)
        where &= If(workCodeIDs <> String.Empty, ToSQL("fldTimeCardWorkCodeID", workCodeIDs, " and "), String.Empty)
        where &= If(departmentIDs <> String.Empty, ToSQL("wd.fldWorkCodeDeptID", departmentIDs, " and "), String.Empty)
        where &= If(staffIDs <> String.Empty, ToSQL("fldTimeCardEmployeeID", staffIDs, " and "), String.Empty)
        where &= If(officeIDs <> String.Empty, ToSQL("bc.fldCompanyID", officeIDs, " and "), String.Empty)
        where &= If(projectIDs <> String.Empty, ToSQL("fldProjectDescriptionID", projectIDs, " and "), String.Empty)

        ' Contact IDs go through ToIdList. With grpByBillingGrpMembers, the filter also accepts
        ' rows whose bc.fldContactID is in the list, not only those whose c.fldContactID is.
        If contactIDs <> String.Empty Then
            Dim contactIDsTemp As String = ToIdList(contactIDs)
            If grpByBillingGrpMembers Then
                where &= " and ( c.fldContactID in (" & contactIDsTemp & ") or bc.fldContactID in (" & contactIDsTemp & ") )"
            Else
                where &= " and c.fldContactID in (" & contactIDsTemp & ")"
            End If
        End If

        ' These clauses are appended after the resource text, which GetReportSQLScript ends with
        ' newLine, so each starts on a fresh line. For type 2, fldContactID comes first, so rows
        ' are grouped and ordered per contact.
        script &= "group by " & If(type = 2, "fldContactID,", String.Empty) & "GroupID "

        script &= "order by " & If(type = 2, "fldContactID,", String.Empty) & "GroupSort "

        Dim contact As String = If(type = 2, "fldContactID,", String.Empty)

        ' The invariant culture keeps the rendered dates independent of the machine's culture
        ' settings. Only the end bound carries a time of day, taken from EndOfDay.
        ScalarConnection.DTable(String.Format(script, "Work Code", beginDate.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture), EndOfDay(endDate).ToString("MM-dd-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture), where, contact), ds.summary)
        ScalarConnection.DTable(String.Format(script, "Work Code Group", beginDate.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture), EndOfDay(endDate).ToString("MM-dd-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture), where, contact), ds.summary)
        ScalarConnection.DTable(String.Format(script, "Staff", beginDate.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture), EndOfDay(endDate).ToString("MM-dd-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture), where, contact), ds.summary)
        ScalarConnection.DTable(String.Format(script, "Project", beginDate.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture), EndOfDay(endDate).ToString("MM-dd-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture), where, contact), ds.summary)

    End Sub

    ''' <summary>
    ''' Returns an extra condition, starting with " AND ", for the listed report IDs; any other ID
    ''' gets an empty string. Month indexes are zero-based, so index 0 filters on month 1 and index
    ''' 11 on month 12, while -1 means no month was chosen.
    ''' </summary>
    Private Function getMonthWhere(
                      reportID As Integer,
                      Optional contactMonthSelectedIndex As Integer = -1,
                      Optional contactBeginDate As Date = #1/1/1970#,
                      Optional contactEndDate As Date = #1/1/1970#) As String

        Dim retstring As String = String.Empty
        Select Case reportID
            Case 22, 26, 29, 31, 33
                If contactMonthSelectedIndex > -1 Then
                    'this can only be in months
                    retstring &= " AND DATEPART(M, C.fldFYEnding) = " & (contactMonthSelectedIndex + 1).ToString
                End If
            Case 24
                If contactMonthSelectedIndex > -1 Then retstring &= " AND DATEPART(M, C.fldDOB) = " & (contactMonthSelectedIndex + 1).ToString
            Case 25
                ' For report 25, rebuilds the event moment from A.Date plus the hours, minutes and
                ' seconds of CE.fldTime. It keeps events from the start of contactBeginDate up to,
                ' but not including, the day after contactEndDate, so events at any time on the
                ' end day are included.
                retstring &= " AND DATEADD(S, DATEPART(S, CE.fldTime), DATEADD(MI, DATEPART(MI, CE.fldTime), DATEADD(HH, DATEPART(HH, CE.fldTime), A.Date))) >= '" & contactBeginDate.ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture) & "' AND DATEADD(S, DATEPART(S, CE.fldTime), DATEADD(MI, DATEPART(MI, CE.fldTime), DATEADD(HH, DATEPART(HH, CE.fldTime), A.Date))) < '" & contactEndDate.AddDays(1).ToString("MM-dd-yyyy", System.Globalization.CultureInfo.InvariantCulture) & "'"
        End Select
        Return retstring
    End Function

    ''' <summary>
    ''' Keeps only the digits. Nine digits become "NN-NNNNNNN", so "12 3456789" gives "12-3456789";
    ''' any other count comes back as the bare digits. Nothing or DBNull yields an empty string.
    ''' </summary>
    Private Function FormatFEIN(FEIN As Object) As String
        FEIN = StripNumber(nz(FEIN, String.Empty))
        Return If(Len(FEIN) = 9, If(nz(FEIN, String.Empty) > String.Empty, String.Format("{0}-{1}", FEIN.ToString().Substring(0, 2), FEIN.ToString().Substring(2)), nz(FEIN, String.Empty)), nz(FEIN, String.Empty))
    End Function

    ''' <summary>
    ''' Keeps only the digits. When exactly nine remain, they are grouped 3-3-3 for "canada" in any
    ''' letter case and 3-2-4 otherwise, so "123456789" gives "123-456-789" or "123-45-6789". Other
    ''' lengths return the bare digits.
    ''' </summary>
    Private Function FormatSocialSecNumber(Social As String, Optional Country As String = "USA") As String
        Social = StripNumber(Social)
        Dim retVal As String = String.Empty
        If Social.Length = 9 Then
            Select Case Country.ToLower
                Case "canada"
                    retVal = Social.Insert(3, "-")
                    ' The index is 7, not 6, because the first dash already shifted the later
                    ' digits one place right.
                    retVal = retVal.Insert(7, "-")
                Case Else
                    retVal = Social.Substring(0, 3) & "-" & Social.Substring(3, 2) & "-" & Social.Substring(5)
            End Select
        Else
            retVal = Social
        End If
        Return retVal
    End Function

    ''' <summary>
    ''' Keeps only the characters 0 to 9, in order, dropping spaces, dashes and everything else;
    ''' "12-34 a5" gives "12345".
    ''' </summary>
    Private Function StripNumber(value As String) As String
        Dim retVal As String = String.Empty
        For Each c In value
            Select Case c
                Case "0", "1", "2", "3", "4", "5", "6", "7", "8", "9"
                    retVal &= c
            End Select
        Next
        Return retVal
    End Function

    ''' <summary>
    ''' Returns a country name from either stored text or a numeric country ID. An empty fldCountry
    ''' falls back to the company's CompanyCountryID from MyCompany.Cache. Any numeric result is
    ''' treated as an ID and looked up with CountryManager.GetCountryName, while non-numeric text is
    ''' returned as it is.
    ''' </summary>
    Private Function ResolveCountry(fldCountry As String, fldCompanyId As String) As String
        Dim retVal As String = fldCountry

        Select Case retVal
            ' VB string comparison treats Nothing as equal to an empty string, so a null country
            ' also takes this fallback.
            Case String.Empty
                retVal = nz(MyCompany.Cache(fldCompanyId).MyCompany2.CompanyCountryID, String.Empty)
        End Select

        If IsNumeric(retVal) = True Then
            retVal = CountryManager.GetCountryName(Integer.Parse(retVal))
        End If

        Return retVal
    End Function

    Private Sub mergeAddressLinesAndFixEmail(ByRef dataset As rptContactReport)
        With dataset.contacts
            For i As Integer = 0 To .Rows.Count - 1 Step 1
                With .Item(i)
                    Dim AddrText As String = String.Empty
                    'Build Address Line 1
                    If Not .IsfldCompanyNameNull Then
                        ' The company name is always the first part, so both branches simply
                        ' assign it.
                        If Trim(nz(.fldCompanyName, String.Empty)) <> String.Empty Then
                            If AddrText = String.Empty Then
                                AddrText = .fldCompanyName
                            Else
                                AddrText = .fldCompanyName
                            End If
                        End If
                    End If

                    If Not .IsfldAddressLine1Null Then
                        If Trim(nz(.fldAddressLine1, String.Empty)) <> String.Empty Then
                            If AddrText = String.Empty Then
                                AddrText = .fldAddressLine1
                            Else
                                AddrText &= newLine & .fldAddressLine1
                            End If
                        End If
                    End If

                    If Not .IsfldAddressLine2Null Then
                        If Trim(nz(.fldAddressLine2, String.Empty)) <> String.Empty Then
                            If AddrText = String.Empty Then
                                AddrText = .fldAddressLine2
                            Else
                                AddrText &= newLine & .fldAddressLine2
                            End If
                        End If
                    End If

                    If Not .IsfldAddressLine3Null Then
                        If Trim(nz(.fldAddressLine3, String.Empty)) <> String.Empty Then
                            If AddrText = String.Empty Then
                                AddrText = .fldAddressLine3
                            Else
                                AddrText &= newLine & .fldAddressLine3
                            End If
                        End If
                    End If

                    'Build City/State/Zip
                    Dim CityStateZip As String = String.Empty
                    If Not .IsfldCityNull Then
                        If Trim(nz(.fldCity, String.Empty)) <> String.Empty Then CityStateZip = .fldCity
                    End If

                    ' City, state and zip are joined with ", " and " ", giving for example "Town,
                    ' ST 12345".
                    If Not .IsStateProvinceNull Then
                        If Trim(nz(.StateProvince, String.Empty)) <> String.Empty Then CityStateZip &= ", " & .StateProvince
                    End If

                    If Not .IsfldZipCodeNull Then
                        If Trim(nz(.fldZipCode, String.Empty)) <> String.Empty Then CityStateZip &= " " & .fldZipCode
                    End If

                    'Finally, the merge
                    If AddrText = String.Empty Then
                        ' With no street lines, the city line stands alone; otherwise it goes on a
                        ' new line below them.
                        If CityStateZip <> String.Empty Then AddrText = CityStateZip
                    Else
                        If CityStateZip <> String.Empty Then AddrText &= newLine & CityStateZip
                    End If

                    ' fldAddressLine1 now holds the whole merged block.
                    .fldAddressLine1 = AddrText

                    'Fix Email Address
                    If Not .IsfldEmailAddressNull Then
                        Dim emailAddress As String = .fldEmailAddress.Trim()
                        If emailAddress.Contains("#") Then
                            .fldEmailAddress = emailAddress.Substring(0, emailAddress.IndexOf("#"))
                        End If
                    End If
                End With
            Next
        End With
    End Sub

    ''' <summary>
    ''' Applies only the email step of mergeAddressLinesAndFixEmail to each contact row and leaves
    ''' the address fields untouched.
    ''' </summary>
    Private Sub fixEmail(ByRef dataset As rptContactReport)
        With dataset.contacts
            For i As Integer = 0 To .Rows.Count - 1 Step 1
                With .Item(i)
                    'Fix Email Address
                    If Not .IsfldEmailAddressNull Then
                        Dim emailAddress As String = .fldEmailAddress.Trim()
                        If emailAddress.Contains("#") Then
                            .fldEmailAddress = emailAddress.Substring(0, emailAddress.IndexOf("#"))
                        End If
                    End If
                End With
            Next
        End With
    End Sub

End Module
