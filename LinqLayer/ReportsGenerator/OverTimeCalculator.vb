Imports System.Data.SqlClient

''' <summary>
''' Splits an employee's worked hours (time cards, paid time off left out) into regular, overtime and double time.
''' Calculation types: 0 daily (over 8 hours a day is overtime, over 12 double time), 1 weekly (over 40 hours in a
''' Sunday-to-Saturday week is overtime), 2 both (daily first, then the weekly limit on the regular hours left).
''' </summary>
Public Class OverTimeCalculator
    Public Const Daily As Integer = 0
    Public Const Weekly As Integer = 1
    Public Const DailyAndWeekly As Integer = 2

    Public Property NormalTime As Double
    Public Property OverTime As Double
    Public Property DoubleOverTime As Double

    Public Sub New()
    End Sub

    ''' <summary>The split of one day's hours.</summary>
    Public Sub New(employeeID As Integer, day As Date, calculationType As Integer)
        CalculateOT(employeeID, day, calculationType)
    End Sub

    ''' <summary>The split of one day's hours.</summary>
    Public Sub CalculateOT(employeeID As Integer, day As Date, calculationType As Integer)
        CalculateOT(employeeID, day, day, calculationType)
    End Sub

    ''' <summary>The split of the hours of every day from beginDate to endDate.</summary>
    Public Sub CalculateOT(employeeID As Integer, beginDate As Date, endDate As Date, calculationType As Integer)
        NormalTime = 0 : OverTime = 0 : DoubleOverTime = 0
        ' The week before the range is read too, so a weekly limit counts the hours worked earlier that week.
        Dim weekStart = beginDate.Date.AddDays(-CInt(beginDate.DayOfWeek))
        Dim table = ScalarConnection.DTable("SELECT tc.fldTimeCardDate, SUM(tc.fldTimeCardTotalTime) AS Hours FROM tblTimeCard tc " &
            "LEFT JOIN valTblWorkCodes wc ON wc.fldWorkCodeID = tc.fldTimeCardWorkCodeID " &
            "WHERE tc.fldTimeCardEmployeeID = @emp AND tc.fldTimeCardDate >= @beg AND tc.fldTimeCardDate < @end AND ISNULL(wc.fldPaidTimeOff, 0) = 0 " &
            "GROUP BY tc.fldTimeCardDate",
            New SqlParameter("@emp", employeeID), New SqlParameter("@beg", weekStart), New SqlParameter("@end", endDate.Date.AddDays(1)))
        Dim hours = table.Rows.Cast(Of DataRow)().GroupBy(Function(r) CDate(r("fldTimeCardDate")).Date).
            ToDictionary(Function(g) g.Key, Function(g) g.Sum(Function(r) CDbl(Utility.nz(r("Hours"), 0.0))))
        Dim weekRegular As Double = 0
        Dim day = weekStart
        While day <= endDate.Date
            If day.DayOfWeek = DayOfWeek.Sunday Then weekRegular = 0
            Dim h As Double = 0
            hours.TryGetValue(day, h)
            Dim regular = h, over As Double = 0, twice As Double = 0
            If calculationType <> Weekly Then
                regular = Math.Min(h, 8)
                over = Math.Min(Math.Max(h - 8, 0), 4)
                twice = Math.Max(h - 12, 0)
            End If
            If calculationType <> Daily Then
                Dim allowed = Math.Max(40 - weekRegular, 0)
                If regular > allowed Then
                    over += regular - allowed
                    regular = allowed
                End If
            End If
            weekRegular += regular
            If day >= beginDate.Date Then
                NormalTime += regular
                OverTime += over
                DoubleOverTime += twice
            End If
            day = day.AddDays(1)
        End While
    End Sub
End Class
