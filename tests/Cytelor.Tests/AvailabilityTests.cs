using System;
using System.Linq;
using cytelor.Business;
using cytelor.Proxy.Adapter;
using NodaTime;
using Xunit;

/// <summary>052's availability series expanded into dated slots.</summary>
public class AvailabilityTests
{
    private readonly AvailabilityHandler handler = new AvailabilityHandler();

    [Fact]
    public void DailySeries_AskedFromNextWeek_StartsThere()
    {
        var today = DateTime.UtcNow.Date;
        var nextWeek = new LocalDate(today.Year, today.Month, today.Day).PlusDays(7);
        var first = handler.GetOccurrenceStream(Series(0, today.AddDays(-10), 0, 0), nextWeek).First();
        Assert.Equal(nextWeek, first.Start.InUtc().Date);
    }

    [Fact]
    public void YearlySeriesOn29February_FromANonLeapYear_FallsOnThe28th()
    {
        Assert.Equal(new LocalDate(2025, 2, 28), handler.GetFirstOccurrenceDate(Series(5, new DateTime(2025, 1, 1), 2, 29)));
    }

    private static StaffAvailabilityAdapter Series(int recurrenceType, DateTime patternStart, int monthOfYear, int dayOfMonth)
    {
        return new StaffAvailabilityAdapter(new LinqLayer.StaffAvailability(new LinqLayer.tblStaffAvailability {
            RecurrenceType = recurrenceType, Interval = 1, Duration = 60, MonthOfYear = monthOfYear, DayOfMonth = dayOfMonth,
            PatternStartDate = patternStart, StartTime = patternStart.AddHours(9) }));
    }
}
