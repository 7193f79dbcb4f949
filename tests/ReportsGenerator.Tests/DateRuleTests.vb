Imports LinqLayer
Imports ReportsGenerator

''' <summary>The next run date of automated reports and the pay period of time sheets.</summary>
<Collection("Reports")>
Public Class DateRuleTests
    Public Sub New(db As ReportsDatabase)
    End Sub

    Private Shared Function Schedule(type As Utility.AutomationRecurType, interval As Integer, Optional day As Integer = 1, Optional instance As Integer = 0,
                                     Optional days As Utility.AutomationDaysOfWeek = Utility.AutomationDaysOfWeek.None, Optional month As Integer = 0) As CustomReports
        ' Midnight has always passed today, so today's slot never counts.
        Return New CustomReports(New ReportsCustom()) With {.DeliveryRecurrenceType = type, .DeliveryInterval = interval, .DeliveryDayOfMonth = day,
            .DeliveryInstance = instance, .DeliveryDayOfTheWeekMask = days, .DeliveryMonthOfYear = month, .DeliveryTime = New Date(1970, 1, 1)}
    End Function

    <Fact>
    Public Sub NextRunDateOfDailyWeeklyMonthlyAndYearlySeries()
        Dim today = Date.Today
        Assert.Equal(today.AddDays(3), ReportGenerator.GenerateNextOccurrenceInSeries(Schedule(Utility.AutomationRecurType.Daily, 3)))

        Dim todayFlag = CType(1 << CInt(today.DayOfWeek), Utility.AutomationDaysOfWeek)
        Assert.Equal(today.AddDays(7), ReportGenerator.GenerateNextOccurrenceInSeries(Schedule(Utility.AutomationRecurType.Weekly, 1, days:=todayFlag)))

        ' Day 31 is the month's last day; once it has passed, next month's.
        Dim lastDay = New Date(today.Year, today.Month, Date.DaysInMonth(today.Year, today.Month))
        If lastDay <= today Then lastDay = New Date(today.AddMonths(1).Year, today.AddMonths(1).Month, Date.DaysInMonth(today.AddMonths(1).Year, today.AddMonths(1).Month))
        Assert.Equal(lastDay, ReportGenerator.GenerateNextOccurrenceInSeries(Schedule(Utility.AutomationRecurType.MonthlySpecificDay, 1, day:=31)))

        ' Instance 4 (the fifth) is the last such weekday of the month.
        Dim lastFriday = ReportGenerator.GenerateNextOccurrenceInSeries(Schedule(Utility.AutomationRecurType.MonthlySpecificWeekDay, 1, instance:=4, days:=Utility.AutomationDaysOfWeek.Friday))
        Assert.Equal(DayOfWeek.Friday, lastFriday.DayOfWeek)
        Assert.NotEqual(lastFriday.Month, lastFriday.AddDays(7).Month)
        Assert.True(lastFriday > today)

        Assert.Equal(New Date(today.Year + 1, 1, 1), ReportGenerator.GenerateNextOccurrenceInSeries(Schedule(Utility.AutomationRecurType.YearlySpecificDay, 1, day:=1, month:=0)))
    End Sub

    <Fact>
    Public Sub PayrollDatesOfTheCurrentPeriodWeekAndMonth()
        Dim wednesday = New Date(2024, 3, 6)
        ' The sample company is paid weekly with periods ending on Saturday.
        Assert.Equal({New Date(2024, 3, 3), New Date(2024, 3, 9)}, ReportGenerator.CalculatePayrollDates(wednesday, 0, False, False, True, False, False, False, Nothing, Nothing))
        Assert.Equal({New Date(2024, 3, 3), New Date(2024, 3, 9)}, ReportGenerator.CalculatePayrollDates(wednesday, 0, False, False, False, True, False, False, Nothing, Nothing))
        Assert.Equal({New Date(2024, 3, 1), New Date(2024, 3, 31)}, ReportGenerator.CalculatePayrollDates(wednesday, 0, False, True, False, False, False, False, Nothing, Nothing))
    End Sub
End Class
