using NodaTime;
using cytelor.Data;
using cytelor.Proxy.Adapter;
using PortalService.ServiceModel;
using System;
using System.Collections.Generic;
using System.Linq;

namespace cytelor.Business
{
    /// <summary>
    /// Expands recurring staff availability series into concrete, dated time slots within an
    /// interval.
    /// </summary>
    public class AvailabilityHandler : IAvailabilityHandler
    {
        public IEnumerable<AvailabilityTime> GetOccurrences(IEnumerable<IAvailability> source, Interval interval)
        {
            // Shared across all series, so only the very first occurrence yielded, not the first
            // of each series, takes the duration adjustment branch.
            var firstRun = true;
            foreach (var series in source)
                foreach (var occurrence in GetOccurrenceStream(series, interval.Start.InUtc().Date))
                {
                    //stop once the current occurrence date goes out of the interval
                    if (occurrence.Start.InUtc().Date > interval.End.InUtc().Date)
                        break;

                    //adjust the daylight saving for the first occurrence where the start time was not adjusted
                    if (firstRun)
                    {
                        occurrence.Start = occurrence.Start.ToLocalTime().ToInstant();
                        // Casts to StaffAvailabilityAdapter, so every series passed in must be
                        // that adapter or this throws InvalidCastException.
                        occurrence.Duration = AdjustDaylightDuration(occurrence, ((StaffAvailabilityAdapter)series).UnderlyingObject.StartTime);
                        firstRun = false;
                    }
                    else
                    {
                        occurrence.Start = AdjustForDayLight(occurrence.Start.ToLocalTime(), ((StaffAvailabilityAdapter)series).UnderlyingObject.StartTime).ToInstant();
                    }
                    yield return occurrence;
                }
        }

        /// <summary>
        /// Shifts a local time by one hour when the series' original start and this occurrence are
        /// on different sides of a daylight-saving change, keeping the wall-clock time. E.g. a
        /// DST-time source and standard-time result gives +1h.
        /// </summary>
        private DateTime AdjustForDayLight(DateTime resultingDate, DateTime sourceDate)
        {
            var isResultingDateDaylightSavingTime = TimeZoneInfo.Local.IsDaylightSavingTime(resultingDate);
            var isSourceDateDLST = TimeZoneInfo.Local.IsDaylightSavingTime(sourceDate);

            if (isSourceDateDLST == isResultingDateDaylightSavingTime)
                return resultingDate;

            if (isSourceDateDLST && !isResultingDateDaylightSavingTime) {
                return resultingDate.AddHours(1);
            }

            return resultingDate.AddHours(-1);
        }

        /// <summary>
        /// Same DST comparison as AdjustForDayLight, but stretches or shrinks the duration by one
        /// hour instead of moving the start.
        /// </summary>
        private Duration AdjustDaylightDuration(AvailabilityTime myTime, DateTime sourceDate)
        {
            var isResultingTimeDaylightSavingTime = TimeZoneInfo.Local.IsDaylightSavingTime(myTime.Start.ToLocalTime());
            var isSourceDateDLST = TimeZoneInfo.Local.IsDaylightSavingTime(sourceDate);
            var oneHourDuration = Duration.FromHours(1);
            if (isSourceDateDLST == isResultingTimeDaylightSavingTime)
                return myTime.Duration;

            if (isSourceDateDLST && !isResultingTimeDaylightSavingTime)
            {
                return myTime.Duration.Plus(oneHourDuration);
            }

            return myTime.Duration.Minus(oneHourDuration);
        }

        /// <summary>
        /// Lazy, unbounded stream: ends only when PatternEndDate is passed, so a series with no end
        /// date needs the caller to stop enumerating. Apart from today's still-running slot, which
        /// is trimmed to start now, occurrences at or before the current UTC minute are never yielded.
        /// </summary>
        public IEnumerable<AvailabilityTime> GetOccurrenceStream(IAvailability series, LocalDate start)
        {
            // Iteration starts from the first occurrence on or after the start argument.
            start = GetNextOccurrenceDate(series, start);
            var myDate = start;

            // Now is taken once per enumeration, in UTC, truncated to the minute.
            var currentDate = new LocalDate(DateTime.UtcNow.Year, DateTime.UtcNow.Month, DateTime.UtcNow.Day);
            var currentTime = new LocalTime(DateTime.UtcNow.Hour, DateTime.UtcNow.Minute, 0);
            var zonedDateTimeNow = (currentDate + currentTime);
            while (true)
            {

                if ((series.PatternEndDate == null || myDate <= series.PatternEndDate))
                {
                    //first, check if an exception falls on the current date
                    var seriesException = series.Exceptions.FirstOrDefault(x => x.OriginalDate == myDate);

                    //if found, create an availability time with the exception override
                    var duration = series.Duration;
                    var start1 = (myDate + series.StartTime).InUtc().ToInstant();
                    var end = start1.PlusTicks(duration.BclCompatibleTicks);
                    // Today's occurrence that has already begun is trimmed to run from now to its
                    // end; if the end time is earlier than now, the end is taken as falling on the
                    // next day.
                    if (myDate == currentDate && series.StartTime <= currentTime)
                    {
                        //if it's the start date date, we need to calculate the exact remaining time
                        var seriesEndTime = series.StartTime.PlusTicks(duration.BclCompatibleTicks);
                        //we need to verify if the series ends tomorrow we need to add 1 day to days difference
                        if (seriesEndTime < currentTime)
                            duration = Period.Between(currentDate + currentTime, myDate.PlusDays(1) + seriesEndTime).ToDuration();
                        else
                            duration = Period.Between(currentDate + currentTime, myDate + seriesEndTime).ToDuration();
                        start1 = (myDate + currentTime).InUtc().ToInstant();
                        seriesEndTime = default(LocalTime);
                    }
                    if (myDate >= currentDate)
                    {
                        if (seriesException != null)
                        {
                            //if exception is deleted ignore
                            if (seriesException.IsDeleted == false)
                            {
                                //start comes from the override start time, otherwise use the original start time
                                var date = seriesException.OccurrenceDate ?? seriesException.OriginalDate;
                                var seriesStartTime = seriesException.StartTime ?? series.StartTime;

                                //null if the replacement duration is not available
                                Duration? oldDuration = null;

                                //exception falls on today, we need to adjust the time to not include the past occurrences
                                if (date == currentDate && seriesStartTime < currentTime)
                                {
                                    //OVERRIDE calculating remaining time duration for the today's occurrence
                                    oldDuration = Period.Between(seriesStartTime, currentTime).ToDuration();

                                    //increment startDate to now so next calculations use the correct value
                                    seriesStartTime = currentTime;
                                }

                                // Exceptions may move the occurrence to another date; those not
                                // strictly after now are dropped.
                                if ((date + seriesStartTime).InUtc().ToInstant() > zonedDateTimeNow.InUtc().ToInstant())
                                {
                                    yield return new AvailabilityTime
                                    {
                                        Start = (date + seriesStartTime).InUtc().ToInstant(),
                                        Duration = seriesException.Duration ?? duration,
                                        Series = series,
                                        Exception = seriesException
                                    };

                                    //replace the duration for today's occurrence
                                    if (oldDuration != null)
                                        duration = duration.Minus(oldDuration.Value);
                                }
                            }
                        }
                        else
                        {

                            if (start1 >= zonedDateTimeNow.InUtc().ToInstant() && end > zonedDateTimeNow.InUtc().ToInstant())
                            {
                                yield return new AvailabilityTime
                                {
                                    Start = start1,
                                    Duration = duration,
                                    Series = series
                                };
                            }
                        }
                    }

                }
                else
                {
                    yield break;
                }

                //increment date based on each type of recurrence
                switch (series.RecurrenceType)
                {
                    case RecurrenceType.Daily:
                        myDate = myDate.PlusDays(series.Interval);
                        break;
                    case RecurrenceType.Monthly:
                        // Restarts from the 1st so a clamped day like the 28th does not drift;
                        // GetDay clamps the start day to the month length again, e.g. 31 in April
                        // becomes 30.
                        myDate = GetDay(new LocalDate(myDate.Year, myDate.Month, 1).PlusMonths(series.Interval), series.StartDate.Day);
                        break;
                    case RecurrenceType.MonthNth:
                        myDate = GetDay(new LocalDate(myDate.Year, myDate.Month, 1).PlusMonths(series.Interval), series.Instance, GetDayOfWeek(series.DayOfWeekMask));
                        break;
                    case RecurrenceType.Weekly:
                        // Steps day by day; on each Sunday skips Interval-1 whole weeks, so a
                        // 2-week series visits every other Sunday-based week. An empty
                        // DayOfWeekMask never matches and loops forever.
                        do
                        {
                            myDate = myDate + Period.FromDays(1);

                            //increment the remaining weeks in case the period is larger than a week (every 2 weeks for example)
                            if (myDate.DayOfWeek == IsoDayOfWeek.Sunday)
                                myDate = myDate + Period.FromWeeks(series.Interval - 1);
                        }
                        while (!series.DayOfWeekMask.HasFlag(GetDayOfWeek(myDate.DayOfWeek)));
                        break;
                    case RecurrenceType.Yearly:
                        myDate = GetDay(new LocalDate(myDate.Year, series.MonthOfYear, 1).PlusYears(series.Interval), series.DayOfMonth);
                        break;
                    case RecurrenceType.YearNth:
                        myDate = GetDay(new LocalDate(myDate.Year, series.MonthOfYear, 1).PlusYears(series.Interval), series.Instance, GetDayOfWeek(series.DayOfWeekMask));
                        break;
                    default:
                        throw new NotSupportedException(string.Format("Recurrence type '{0}' not supported.", (int)series.RecurrenceType));
                }
            }
        }

        /// <summary>
        /// Gets the next occurrence date of a given series.
        /// </summary>
        /// <param name="series">Series.</param>
        /// <param name="notBefore">Output will not be earlier than this date. Must be later or equal to the series' start date.</param>
        public LocalDate GetNextOccurrenceDate(IAvailability series, LocalDate notBefore)
        {
            var start = GetFirstOccurrenceDate(series);

            //we just started the series so no need to calculate next availabilities
            if (start >= notBefore)
                return start;

            switch (series.RecurrenceType)
            {
                case RecurrenceType.Daily:
                    // E.g. first occurrence Jan 1, notBefore Jan 10, Interval 4: 9 days snaps to
                    // 12, giving Jan 13.
                    return start.PlusDays(SnapToInterval((int)Period.Between(start, notBefore).Days, series.Interval));
                case RecurrenceType.Monthly:
                    //not using notBefore.Day because the series day may not exist in every month
                    if (notBefore > GetDay(notBefore, series.DayOfMonth))
                    {
                        notBefore = notBefore + Period.FromMonths(1);//first occurrence was already consumed
                    }
                    // E.g. start March 2023, notBefore January 2024: (1)*12 + 1 - 3 = 10 months.
                    var monthDiff = (notBefore.Year - start.Year) * 12 + notBefore.Month - start.Month;//number of months between the start and notBefore
                    return GetDay(new LocalDate(start.Year, start.Month, 1).PlusMonths(SnapToInterval(monthDiff, series.Interval)), series.DayOfMonth);
                case RecurrenceType.MonthNth:
                    if (notBefore > GetDay(notBefore, series.Instance, GetDayOfWeek(series.DayOfWeekMask)))
                    {
                        notBefore = notBefore + Period.FromMonths(1);//first occurrence was already consumed
                    }
                    monthDiff = (notBefore.Year - start.Year) * 12 + notBefore.Month - start.Month;//number of months between the start and notBefore
                    return GetDay(new LocalDate(start.Year, start.Month, 1).PlusMonths(SnapToInterval(monthDiff, series.Interval)), series.Instance, GetDayOfWeek(series.DayOfWeekMask));
                case RecurrenceType.Weekly:
                    start = GetFirstDayOfWeek(start);
                    // Period.Between(...).Weeks is computed between two Sundays, so it is a whole
                    // number of weeks.
                    start = start.PlusWeeks(SnapToInterval((int)Period.Between(start, GetFirstDayOfWeek(notBefore)).Weeks, series.Interval));
                    while (start < notBefore || !series.DayOfWeekMask.HasFlag(GetDayOfWeek(start.DayOfWeek)))
                    {
                        start = start + Period.FromDays(1);
                        if (start.DayOfWeek == IsoDayOfWeek.Sunday)
                            start = start + Period.FromWeeks(series.Interval - 1);
                    }
                    return start;
                case RecurrenceType.Yearly:
                    if (notBefore > GetDay(new LocalDate(notBefore.Year, series.MonthOfYear, 1), series.DayOfMonth))
                    {
                        notBefore = notBefore + Period.FromYears(1);//first occurrence was already consumed
                    }
                    return GetDay(new LocalDate(start.Year, series.MonthOfYear, 1).PlusYears(SnapToInterval(notBefore.Year - start.Year, series.Interval)), series.DayOfMonth);
                case RecurrenceType.YearNth:
                    if (notBefore > GetDay(new LocalDate(notBefore.Year, series.MonthOfYear, 1), series.Instance, GetDayOfWeek(series.DayOfWeekMask)))
                    {
                        notBefore = notBefore + Period.FromYears(1);//first occurrence was already consumed
                    }
                    return GetDay(new LocalDate(start.Year, series.MonthOfYear, 1).PlusYears(SnapToInterval(notBefore.Year - start.Year, series.Interval)), series.Instance, GetDayOfWeek(series.DayOfWeekMask));
                default:
                    throw new NotSupportedException(string.Format("Recurrence type '{0}' not supported.", (int)series.RecurrenceType));
            }
        }

        public LocalDate GetFirstOccurrenceDate(IAvailability series)
        {
            LocalDate firstOccurrence;
            switch (series.RecurrenceType)
            {
                case RecurrenceType.Daily:
                    //the series will start at its pattern start date
                    return series.PatternStartDate;
                case RecurrenceType.Monthly:
                    //go to the end of month if the specified day falls on a 29 or 31
                    firstOccurrence = series.PatternStartDate;
                    // A pattern start past the target day moves to next month; GetDay then clamps
                    // the day, e.g. day 31 in February becomes 28 or 29.
                    if (firstOccurrence.Day != series.DayOfMonth)
                    {
                        if (firstOccurrence.Day > series.DayOfMonth)
                        {
                            var firstOfMonth = new LocalDate(firstOccurrence.Year, firstOccurrence.Month, 1);
                            firstOccurrence = firstOfMonth.PlusMonths(1);
                        }
                        return GetDay(firstOccurrence, series.DayOfMonth);
                    }
                    return firstOccurrence;
                case RecurrenceType.MonthNth:
                    //if date has passed continue with the next month loop
                    firstOccurrence = GetDay(series.PatternStartDate, series.Instance, GetDayOfWeek(series.DayOfWeekMask));
                    if (series.PatternStartDate <= firstOccurrence)
                    {
                        return firstOccurrence;
                    }
                    return GetDay(new LocalDate(series.PatternStartDate.Year, series.PatternStartDate.Month, 1).PlusMonths(1), series.Instance, GetDayOfWeek(series.DayOfWeekMask));
                case RecurrenceType.Weekly:
                    firstOccurrence = series.PatternStartDate;
                    //go incrementing start date until we find the first day that it's on the weeks's recurrence mask
                    while (!series.DayOfWeekMask.HasFlag(GetDayOfWeek(firstOccurrence.DayOfWeek)))
                    {
                        firstOccurrence = firstOccurrence.PlusDays(1);
                    }
                    return firstOccurrence;
                case RecurrenceType.Yearly:
                    // GetDay clamps DayOfMonth to the month length, e.g. 29 February in a
                    // non-leap year becomes the 28th.
                    firstOccurrence = GetDay(new LocalDate(series.PatternStartDate.Year, series.MonthOfYear, 1), series.DayOfMonth);
                    if (firstOccurrence < series.PatternStartDate)
                        firstOccurrence = firstOccurrence.PlusYears(1);
                    return firstOccurrence;
                case RecurrenceType.YearNth:
                    firstOccurrence = GetDay(new LocalDate(series.PatternStartDate.Year, series.MonthOfYear, 1), series.Instance, GetDayOfWeek(series.DayOfWeekMask));
                    if (series.PatternStartDate <= firstOccurrence)
                    {
                        return firstOccurrence;
                    }
                    return GetDay(new LocalDate(series.PatternStartDate.Year + 1, series.MonthOfYear, 1), series.Instance, GetDayOfWeek(series.DayOfWeekMask));
                default:
                    throw new NotSupportedException(string.Format("Recurrence type '{0}' not supported.", (int)series.RecurrenceType));
            }
        }

        /// <summary>
        /// Only single-day values map; a combined mask such as Monday|Friday throws, so Nth
        /// patterns need exactly one day set.
        /// </summary>
        public NodaTime.IsoDayOfWeek GetDayOfWeek(DaysOfWeek day)
        {
            switch (day)
            {
                case DaysOfWeek.Friday:
                    return IsoDayOfWeek.Friday;
                case DaysOfWeek.Monday:
                    return IsoDayOfWeek.Monday;
                case DaysOfWeek.Saturday:
                    return IsoDayOfWeek.Saturday;
                case DaysOfWeek.Sunday:
                    return IsoDayOfWeek.Sunday;
                case DaysOfWeek.Thursday:
                    return IsoDayOfWeek.Thursday;
                case DaysOfWeek.Tuesday:
                    return IsoDayOfWeek.Tuesday;
                case DaysOfWeek.Wednesday:
                    return IsoDayOfWeek.Wednesday;
                default:
                    throw new NotSupportedException(string.Format("Conversion from '{0}' to IsoDayOfWeek is not supported.", (int)day));
            }
        }

        public DaysOfWeek GetDayOfWeek(NodaTime.IsoDayOfWeek day)
        {
            switch (day)
            {
                case IsoDayOfWeek.Friday:
                    return DaysOfWeek.Friday;
                case IsoDayOfWeek.Monday:
                    return DaysOfWeek.Monday;
                case IsoDayOfWeek.Saturday:
                    return DaysOfWeek.Saturday;
                case IsoDayOfWeek.Sunday:
                    return DaysOfWeek.Sunday;
                case IsoDayOfWeek.Thursday:
                    return DaysOfWeek.Thursday;
                case IsoDayOfWeek.Tuesday:
                    return DaysOfWeek.Tuesday;
                case IsoDayOfWeek.Wednesday:
                    return DaysOfWeek.Wednesday;
                default:
                    throw new NotSupportedException(string.Format("Conversion from '{0}' to DaysOfWeek is not supported.", (int)day));
            }
        }

        /// <summary>
        /// Rounds up to the next multiple: value 9, interval 4 gives 12; value 8 stays 8. Interval
        /// 0 throws DivideByZeroException.
        /// </summary>
        public int SnapToInterval(int value, int interval)
        {
            var snapValue = value / interval;
            if (value % interval != 0)
                snapValue++;
            return snapValue * interval;
        }

        /// <summary>
        /// Weeks are treated as starting on Sunday.
        /// </summary>
        public LocalDate GetFirstDayOfWeek(LocalDate date)
        {
            return date.DayOfWeek == IsoDayOfWeek.Sunday ? date : date.Previous(IsoDayOfWeek.Sunday);
        }

        /// <summary>
        /// Instance 5 or more means "last": 5 is capped, and if the fifth weekday falls into the
        /// next month it steps back a week to the fourth.
        /// </summary>
        public LocalDate GetDay(LocalDate month, int instance, IsoDayOfWeek dayOfWeek)
        {
            instance = Math.Min(instance, 5);
            var firstDay = new LocalDate(month.Year, month.Month, 1);
            if (firstDay.DayOfWeek != dayOfWeek)
                firstDay = firstDay.Next(dayOfWeek);

            var instanceDay = firstDay + Period.FromWeeks(instance - 1);

            if (instanceDay.Month != month.Month)
                instanceDay = instanceDay - Period.FromWeeks(1);

            return instanceDay;
        }

        /// <summary>
        /// Clamps to the month's last day, e.g. day 31 in February 2024 gives the 29th.
        /// </summary>
        public LocalDate GetDay(LocalDate month, int day)
        {
            var maxDays = CalendarSystem.Iso.GetDaysInMonth(month.Year, month.Month);
            if (day > maxDays)
                day = maxDays;
            return new LocalDate(month.Year, month.Month, day);
        }
    }

    public class AvailabilityTime
    {
        public Instant Start { get; set; }
        public Duration Duration { get; set; }
        public IAvailability Series { get; set; }
        public IAvailabilityException Exception { get; set; }
    }
}
