using System;
using System.Collections.Generic;
using System.Linq;
using Common.Logging;
using static AlroLor.Module.OMXUtility;
using AlroLor.Module.Data_Classes;
using AlroLor.Module.Models;

namespace AlroLor.Module
{
    /// <inheritdoc />
    /// <summary>
    /// A recurrence engine for EWS interop
    /// </summary>
    public class RecurrenceEngine
        : IRecurrenceEngine
    {
        private readonly ILog _logger;
        private readonly IDateHelper _dateHelper;

        /// <summary>
        /// Initializes a new instance of the <see cref="RecurrenceEngine"/> class.
        /// </summary>
        /// <param name="loggerFactory">The logger factory.</param>
        /// <param name="dateHelper">The date helper.</param>
        public RecurrenceEngine(ILoggerFactoryAdapter loggerFactory, IDateHelper dateHelper)
        {
            _logger = loggerFactory.GetLogger(GetType());
            _dateHelper = dateHelper;
        }

        /// <summary>
        /// Gets the repeating groups with their recurrence model.
        /// </summary>
        /// <param name="repeatingAppointments">The repeating appointments.</param>
        /// <returns></returns>
        public Dictionary<int, RepeatingGroup> GetRepeatingGroups(List<AppointmentModel> repeatingAppointments)
        {
            // Appointments sharing a ScheduleRepeatID form one group. Every group gets an entry in
            // the result, keyed by that ID, whether or not a pattern is found.
            _logger.Trace("[Recurrence Engine] Getting repeating appointments and grouping them.");
            var repeats = repeatingAppointments.GroupBy(
                x => x.ScheduleRepeatID,
                (key, x) => new Repeat
                {
                    ID = key,
                    Events = x.ToList()
                }
            ).ToList();

            // Types are tried in this order, and the first one that yields both an interval and a
            // non-null model wins. The narrow yearly rules come first. Daily comes last because
            // any set of distinct dates has some day gap.
            var order = new List<RecurrenceType>
                         {
                             RecurrenceType.Yearly,
                             RecurrenceType.YearNth,
                             RecurrenceType.Monthly,
                             RecurrenceType.MonthNth,
                             RecurrenceType.Weekly,
                             RecurrenceType.Daily
                         };

            // Each type in the order list must have an entry here, or the indexer below throws
            // KeyNotFoundException.
            var actions = new Dictionary<RecurrenceType, Func<List<AppointmentModel>, int, RecurrenceModel>>
                           {
                               { RecurrenceType.Daily, GetDailyRecurrenceModel },
                               { RecurrenceType.Monthly, GetMonthlyRecurrenceModel },
                               { RecurrenceType.MonthNth, GetMonthNthRecurrenceModel },
                               { RecurrenceType.Weekly, GetWeeklyRecurrenceModel },
                               { RecurrenceType.Yearly, GetYearlyRecurrenceModel },
                               { RecurrenceType.YearNth, GetYearNthRecurrenceModel }
                           };

            // Model starts null on each Repeat. It is only set when a type matches, so skipped or
            // unmatched groups fall through to the single-event branch of ToDictionary.
            foreach (var repeat in repeats)
            {
                _logger.Trace($"[Recurrence Engine] Getting recurrence model and interval for repating group with ID: {repeat.ID}.");
                //Repeating groups that have two events in one day, or events that have negative durations cannot be matched against a model - continue
                if (repeat.Events.GroupBy(x => x.ScheduleBegin.Date).Any(x => x.Count() > 1) ||
                    repeat.Events.Any(x => x.Duration < 0))
                {
                    _logger.Trace("[Recurrence Engine] Repeating group is invalid because two or more events occur on the same date or an event has a negative duration.");
                    // A skipped group keeps a null Model and is returned as plain events.
                    continue;
                }

                int? interval = null;
                foreach (var type in order)
                {
                    _logger.Trace("[Recurrence Engine] Getting interval for repating group.");
                    //fetch the interval using the repeat type - this allows us to construct a proper EWS recurrence model
                    interval = GetInterval(repeat.Events, type);

                    //if a possible interval was found, continue to build out the model
                    if (interval.HasValue)
                    {
                        _logger.Trace("[Recurrence Engine] Possible interval found, getting recurrence model.");
                        // A builder may return null even when an interval was found; the weekly
                        // one does. The loop then moves on to the next type.
                        repeat.Model = actions[type].Invoke(repeat.Events, interval.Value);

                        if (repeat.Model != null)
                        {
                            _logger.Trace("[Recurrence Engine] Recurrence model found.");
                            break;
                        }

                        _logger.Trace("[Recurrence Engine] No recurrence model found, retrying. If on last type, giving up.");
                    }
                }
            }

            _logger.Trace("[Recurrence Engine] Returning repeating groups with gathered information.");

            // Keys are unique here because they come straight from the GroupBy.
            return repeats.ToDictionary(x => x.ID, x => x.Model == null
                ? new RepeatingGroup(x.Events) //model is still null - events can't be represented as a recurrence model
                : new RepeatingGroup(x.Model)); //model is set - cool
        }

        /// <summary>
        /// Gets the interval for the repating group.
        /// </summary>
        /// <param name="events">The events.</param>
        /// <param name="type">The type.</param>
        /// <returns></returns>
        public int? GetInterval(List<AppointmentModel> events, RecurrenceType type)
        {
            List<DateTime> sortedDates;

            //there are a special case for weeks since we need to count every 7 days becoming 1 week
            if (type == RecurrenceType.Weekly)
            {
                _logger.Trace("[Recurrence Engine] Repeating group type is weekly. Checking if interval is every 1 week.");
                sortedDates = new List<DateTime>();
                // This weekly pre-pass keeps only the earliest date in each Sunday-to-Saturday
                // week. The gaps are then measured between weeks, not between the individual days
                // of one week. Relax is applied only on this path.
                var parsedDates = events.Select(x => x.ScheduleBegin.Relax()).OrderBy(x => x).AsEnumerable();
                // Each pass consumes one week: it takes the first remaining date and drops
                // everything up to that week's Saturday. The loop ends because at least the first
                // date is always removed.
                while (parsedDates.Any())
                {
                    var firstDate = parsedDates.First();
                    var startOfWeek = firstDate.AddDays(-(int)parsedDates.First().DayOfWeek);
                    var endOfWeek = startOfWeek.AddDays(6);
                    sortedDates.Add(parsedDates.First(x => x >= startOfWeek && x <= endOfWeek));
                    parsedDates = parsedDates.Where(x => x > endOfWeek);
                }

                // If every event falls within one week, the interval is 1. GetCommonInterval would
                // return null for a single date, so this case is answered here.
                if (sortedDates.Count == 1)
                {
                    _logger.Trace("[Recurrence Engine] Interval is every 1 week.");
                    return 1;
                }
                else
                {
                    _logger.Trace("[Recurrence Engine] Interval is not every 1 week. Continuing to get proper interval");
                }
            }
            else
            {
                // Non-weekly types compare the raw, sorted start times.
                sortedDates = events.Select(x => x.ScheduleBegin).OrderBy(x => x).ToList();
            }

            switch (type)
            {
                case RecurrenceType.Daily:
                    _logger.Trace("[Recurrence Engine] Repeating group type is daily.");
                    // Only the calendar dates are subtracted, so the time of day has no effect.
                    // For example, the 3rd at 23:00 and the 5th at 01:00 give 2.
                    return GetCommonInterval(sortedDates, (prev, next) => (int)next.Date.Subtract(prev.Date).TotalDays);
                case RecurrenceType.Monthly:
                    _logger.Trace("[Recurrence Engine] Repeating group type is monthly.");
                    // A result of 0 means "no interval" to GetCommonInterval, so pairs that fall
                    // on different days of the month are skipped rather than counted.
                    return GetCommonInterval(sortedDates, (prev, next) =>
                    {
                        if (next.Day != prev.Day) return 0;
                        var yearDiff = next.Year - prev.Year;
                        var monthDiff = next.Month - prev.Month;
                        // Months apart across year boundaries. For example, Nov 15 to Feb 15 of
                        // the next year gives 1*12 + (2-11) = 3.
                        return yearDiff * 12 + monthDiff;
                    });
                case RecurrenceType.MonthNth:
                    _logger.Trace("[Recurrence Engine] Repeating group type is monthly nth.");
                    return GetCommonInterval(sortedDates, (prev, next) =>
                    {
                        // Both dates must share the weekday and the same GetInstance value before
                        // the month distance counts. Otherwise 0 is returned and the pair is
                        // skipped.
                        if (next.DayOfWeek != prev.DayOfWeek || _dateHelper.GetInstance(next) != _dateHelper.GetInstance(prev)) return 0; //not the same instance - can't continue
                        var yearDiff = next.Year - prev.Year;
                        var monthDiff = next.Month - prev.Month;
                        return yearDiff * 12 + monthDiff;
                    });
                case RecurrenceType.Weekly:
                    _logger.Trace("[Recurrence Engine] Repeating group type is weekly.");
                    return GetCommonInterval(sortedDates,
                        (prev, next) =>
                        {
                            //startOfWeek - take the min and subtract the day of the week - we're back a bit - this is the start of the week
                            //startOfWeek.date - deduces the time, lets use truncate the time and only see if the date is the same or not
                            var prevStartOfWeek = (prev < next ? prev : next).AddDays(-(int)(prev < next ? prev : next).DayOfWeek).Date;
                            // Both dates are moved back to the Sunday of their own week, whatever
                            // the name says. For example, Wed Jan 3 2024 becomes Sun Dec 31 and
                            // Mon Jan 15 becomes Sun Jan 14. That is 14 days, so 2 weeks.
                            var nextEndOfWeek = (next > prev ? next : prev).AddDays(-(int)(next > prev ? next : prev).DayOfWeek).Date;
                            //totalDays - total days between the dates, devided by 7 since we are looking at weeks
                            int weeksApart = (int)(nextEndOfWeek - prevStartOfWeek).TotalDays / 7;
                            //negate if the dates are desc
                            if (prev > next)
                            {
                                weeksApart = weeksApart * -1;
                            }
                            return weeksApart;
                        });
                case RecurrenceType.Yearly:
                    _logger.Trace("[Recurrence Engine] Repeating group type is yearly.");
                    return GetCommonInterval(sortedDates,
                        (prev, next) =>
                        {
                            // The test reads: month differs OR day of month differs. Either
                            // returns 0 and skips the pair.
                            if (next.Month != prev.Month || next.Day != prev.Day)
                                return 0;
                            return next.Year - prev.Year;
                        });
                case RecurrenceType.YearNth:
                    _logger.Trace("[Recurrence Engine] Repeating group type is yearly nth.");
                    return GetCommonInterval(sortedDates,
                        (prev, next) =>
                        {
                            // Unlike the Yearly case, this check also accepts pairs that share
                            // the weekday and instance but fall on different day numbers.
                            if (next.Month != prev.Month || next.DayOfWeek != prev.DayOfWeek && next.Day != prev.Day || _dateHelper.GetInstance(next) != _dateHelper.GetInstance(prev))
                                return 0;
                            return next.Year - prev.Year;
                        });
                default:
                    return null;
            }
        }

        /// <summary>
        /// Gets the yearly recurrence model.
        /// </summary>
        /// <param name="events">The events.</param>
        /// <param name="interval">The interval.</param>
        /// <returns></returns>
        public RecurrenceModel GetYearlyRecurrenceModel(List<AppointmentModel> events, int interval)
        {
            _logger.Trace("[Recurrence Engine] Getting yearly recurrence model.");
            // The yearly rule takes the month and day shared by the largest subset of events, not
            // necessarily by all of them.
            var group =
                GetCommonGroup(
                    events,
                    (x) => new
                           {
                               x.ScheduleBegin.Day,
                               x.ScheduleBegin.Month                           
                           });
            return RecurrenceModel.Yearly(group.Key.Month, group.Key.Day, interval)
                      .FromEvents(events);
        }

        /// <summary>
        /// Gets the yearly nth recurrence model.
        /// </summary>
        /// <param name="events">The events.</param>
        /// <param name="interval">The interval.</param>
        /// <returns></returns>
        public RecurrenceModel GetYearNthRecurrenceModel(List<AppointmentModel> events, int interval)
        {
            _logger.Trace("[Recurrence Engine] Getting yearly nth recurrence model.");
            var group =
                GetCommonGroup(
                    events,
                    (x) => new
                           {
                               WeekDay = x.ScheduleBegin.DayOfWeek,
                               Instance = _dateHelper.GetInstance(x.ScheduleBegin),
                               x.ScheduleBegin.Month
                           });

            return RecurrenceModel.YearNth(group.Key.Month, GetEWSDayOfWeek(group.Key.WeekDay), group.Key.Instance, interval)
                        .FromEvents(events);
        }

        /// <summary>
        /// Gets the monthly recurrence model.
        /// </summary>
        /// <param name="events">The events.</param>
        /// <param name="interval">The interval.</param>
        /// <returns></returns>
        public RecurrenceModel GetMonthlyRecurrenceModel(List<AppointmentModel> events, int interval)
        {
            _logger.Trace("[Recurrence Engine] Getting monthly recurrence model.");
            // A date on the last day of its month maps to 31, so month-end events share one key.
            // For example, Feb 28 2023 and Apr 30 both map to 31, while Mar 15 maps to 15.
            var group = GetCommonGroup(events, (x) => new { Day = x.ScheduleBegin.AddDays(1).Month == x.ScheduleBegin.Month ? x.ScheduleBegin.Day : 31 });

            return RecurrenceModel.Monthly(group.Key.Day, interval)
                        .FromEvents(events);
        }

        /// <summary>
        /// Gets the monthly nth recurrence model.
        /// </summary>
        /// <param name="events">The events.</param>
        /// <param name="interval">The interval.</param>
        /// <returns></returns>
        public RecurrenceModel GetMonthNthRecurrenceModel(List<AppointmentModel> events, int interval)
        {
            _logger.Trace("[Recurrence Engine] Getting monthly nth recurrence model.");
            var group = GetCommonGroup(
                events,
                (x) => new
                       {
                           WeekDay = x.ScheduleBegin.DayOfWeek,
                           Instance = _dateHelper.GetInstance(x.ScheduleBegin)
                       });

            return RecurrenceModel.MonthNth(GetEWSDayOfWeek(group.Key.WeekDay), group.Key.Instance, interval)
                        .FromEvents(events);
        }

        /// <summary>
        /// Gets the daily recurrence model.
        /// </summary>
        /// <param name="events">The events.</param>
        /// <param name="interval">The interval.</param>
        /// <returns></returns>
        public RecurrenceModel GetDailyRecurrenceModel(List<AppointmentModel> events, int interval)
        {
            _logger.Trace("[Recurrence Engine] Getting daily recurrence model.");
            // The builders sort before FromEvents. The caller's list is not reordered, because a
            // new list is assigned to the parameter.
            events = events.OrderBy(x => x.ScheduleBegin).ToList();
            return RecurrenceModel.Daily(interval)
                            .FromEvents(events);
        }

        /// <summary>
        /// Gets the weekly recurrence model.
        /// </summary>
        /// <param name="events">The events.</param>
        /// <param name="interval">The interval.</param>
        /// <returns></returns>
        public RecurrenceModel GetWeeklyRecurrenceModel(List<AppointmentModel> events, int interval)
        {
            _logger.Trace("[Recurrence Engine] Getting weekly recurrence model.");
            // Sorting here is required: First and Last below assume date order, and so do the
            // per-month first and last day checks.
            events = events.OrderBy(x => x.ScheduleBegin).ToList();

            //build out the a dynamic object to contain each week. This object contains all weeks - with events. if its empty - a false flag, if there are one more events, a true flag
           var dynamicEventWeeks = 
                events.GroupBy(x => new { x.ScheduleBegin.Year, x.ScheduleBegin.Month, Instance = x.ScheduleBegin.GetWeekOfMonth() })
                      .Select((x) => new
                                      {
                                          Events = x.ToList(),
                                          Sunday = x.Any(y => y.ScheduleBegin.DayOfWeek == DayOfWeek.Sunday),
                                          Monday = x.Any(y => y.ScheduleBegin.DayOfWeek == DayOfWeek.Monday),
                                          Tuesday = x.Any(y => y.ScheduleBegin.DayOfWeek == DayOfWeek.Tuesday),
                                          Wednesday = x.Any(y => y.ScheduleBegin.DayOfWeek == DayOfWeek.Wednesday),
                                          Thursday = x.Any(y => y.ScheduleBegin.DayOfWeek == DayOfWeek.Thursday),
                                          Friday = x.Any(y => y.ScheduleBegin.DayOfWeek == DayOfWeek.Friday),
                                          Saturday = x.Any(y => y.ScheduleBegin.DayOfWeek == DayOfWeek.Saturday)
                                      }).ToList();

            //begin by building out the mask of days - any flag will be considered valid for the model
            var startOfWeek = events.First().ScheduleBegin.AddDays(-(int)events.First().ScheduleBegin.DayOfWeek);
            var endOfWeek= events.Last().ScheduleBegin.AddDays(-(int)events.Last().ScheduleBegin.DayOfWeek);
            // This is the number of weeks the pattern should cover at this interval. For example,
            // the first Sunday is Jan 7 and the last is Feb 4: 28 days / 7 + 1 = 5 weeks, and with
            // interval 2, ceil(2.5) = 3.
            var expectedWeeks = (int)Math.Ceiling((1 + ((endOfWeek - startOfWeek).TotalDays / 7)) / interval);

            // default(DaysOfWeek) is the value with no flags set. Flags are only added with |=.
            var mask = default(DaysOfWeek);
            int instances = 0;
            
            //if there is only one week, we have to just go through and build the rule out based on all events - otherwise, we need only subsets of weeks to build the mask
            if (expectedWeeks == 1)
            {
                //its just one week
                foreach (var appointment in events)
                {
                    // With a single expected week, every weekday seen becomes part of the mask,
                    // and instances stays 0.
                    mask |= GetEWSDayOfWeek(appointment.ScheduleBegin.DayOfWeek);
                }
            }
            else
            {
                //take only half as the minimum instance we can have so we can check multiple weeks for a potential match. 
                //We do this because they two consecutive weeks of having support/meanse make it a weekly event, 
                //while the third may not, it will fall into the daily engine (and meanse occurring) - this avoids not matching sunday instances that have 2 of 3 but not the rest
                var minInstance = Math.Max(expectedWeeks / 2, 2);
                // A weekday is included when it occurs in at least minInstance buckets. For
                // example, 5 expected weeks gives max(2, 2) = 2 buckets, and 9 gives 4.
                if (dynamicEventWeeks.Count(x => x.Sunday) >= minInstance) { mask |= DaysOfWeek.Sunday; instances++; }
                if (dynamicEventWeeks.Count(x => x.Monday) >= minInstance) { mask |= DaysOfWeek.Monday; instances++; }
                if (dynamicEventWeeks.Count(x => x.Tuesday) >= minInstance) { mask |= DaysOfWeek.Tuesday; instances++; }
                if (dynamicEventWeeks.Count(x => x.Wednesday) >= minInstance) { mask |= DaysOfWeek.Wednesday; instances++; }
                if (dynamicEventWeeks.Count(x => x.Thursday) >= minInstance) { mask |= DaysOfWeek.Thursday; instances++; }
                if (dynamicEventWeeks.Count(x => x.Friday) >= minInstance) { mask |= DaysOfWeek.Friday; instances++; }
                if (dynamicEventWeeks.Count(x => x.Saturday) >= minInstance) { mask |= DaysOfWeek.Saturday; instances++; }
            }
            

            // Because events are sorted, First and Last in each month group are its earliest and
            // latest days.
            var groupedEvents = events.GroupBy(x => new { x.ScheduleBegin.Year, x.ScheduleBegin.Month });          
            var sensibility = 0d;

            foreach (var eventGroup in groupedEvents)
            {
                var lastDay = eventGroup.Last().ScheduleBegin.Day;
                var firstDay = eventGroup.First().ScheduleBegin.Day;
                // A month counts as "filled" when its events cover an unbroken run of days. For
                // example, events on days 3, 4, 5 and 6 give 6 - 3 + 1 = 4, which equals the
                // count. The check relies on there being at most one event per date.
                if (lastDay - firstDay + 1 == eventGroup.Count())
                {
                    sensibility++;
                }
            }

            // If at least three quarters of the months are filled runs, the group is handed to the
            // later Daily attempt by returning null.
            if (sensibility >= groupedEvents.Count() * 0.75)
            {
                _logger.Trace("[Recurrence Engine] Weekly model not valid since 3/4th of all the months are filled, it is likely the events are daily and we should let the daily pattern pick it up.");
                return null;
            }

            //check if the model is properly picking up at least half of the values - otherwise, it is possible that something like daily occurances get matched by a weekly model
            if (events.Count(x => ((DaysOfWeek)mask).HasFlag(GetEWSDayOfWeek(x.ScheduleBegin.DayOfWeek))) < events.Count / 2)
	        {
                _logger.Trace("[Recurrence Engine] Weekly model not valid, at least half of the events must follow a common pattern.");
                return null;
	        }

            // If fewer weekdays passed the threshold than occur in the first bucket, every weekday
            // from that first bucket is added to the mask as well.
            if(instances < dynamicEventWeeks.First().Events.GroupBy(x => x.ScheduleBegin.DayOfWeek).Count()) 
            {
                //there are only a certain amoutn of days that have passed, and we get the proper flags. Lets fill the mask out with the rest so we [ICK UP WEEKLY events that dont span the entire x amoutn of time - like 7 weeks of spanning 0 values for a day and then for there after 20 values] and just matched the end
                var subset = dynamicEventWeeks.First().Events;
                foreach (var appt in subset)
                {
                    mask |= GetEWSDayOfWeek(appt.ScheduleBegin.DayOfWeek);
                }
            }

            _logger.Trace("[Recurrence Engine] Returning weekly model.");
            return RecurrenceModel.Weekly(mask, interval).FromEvents(events);
        }

        /// <summary>
        /// Gets the common interval between events.
        /// </summary>
        /// <param name="events">The sorted dates.</param>
        /// <param name="diff">The difference function.</param>
        /// <returns></returns>
        private int? GetCommonInterval(List<DateTime> events, Func<DateTime, DateTime, int> diff)
        {
            _logger.Trace("[Recurrence Engine] Getting common interval.");
            // Fewer than two dates give no gap to measure. Callers treat null as "try the next
            // type".
            if (events.Count < 2)
            {
                _logger.Trace("[Recurrence Engine] Repeating group does not have two event or more to create a theory about the interval.");
                return null;
            }

            // A partial theory is returned only if it beats half the date count. Otherwise the
            // result stays null.
            int? bestTheory = null;
            int? bestMatch = null;

            for (int i = 0; i < events.Count - 1; i++)
            {
                // Each adjacent pair, taken in turn, proposes a theory. Pairs whose diff returns 0
                // never propose one.
                var difference = diff(events[i], events[i + 1]);
                _logger.Trace($"[Recurrence Engine] Getting diffence between event {i + 1} and event {i + 2}.");
                if (difference == 0)
                {
                    _logger.Trace("[Recurrence Engine] Theory is not valid. There is no interval between the two events");
                    continue;
                }

                // With exactly two dates, the first non-zero gap is the answer.
                if (events.Count == 2)
                {
                    _logger.Trace("[Recurrence Engine] Returning theory as there are only two events.");
                    return difference;
                }

                var passes = 0;

                // The theory is checked only forward from pair i, and stops at the first gap that
                // does not match.
                for (int j = i + 2; j < events.Count; j++)
                {
                    if (diff(events[j - 1], events[j]) != difference)
                    {
                        _logger.Trace("[Recurrence Engine] An event didn't match the theory. Test failed.");
                        break;
                    }
                    passes++;
                }

                //if any passes, add two - since there was one at the top by default, and one on the last loop, only adjust if needed
                if (passes > 0)
                {
                    // Passes counts matching gaps after the proposing one. Adding 2 turns this
                    // into the number of dates covered. For example, with days 1, 8, 15 and 22,
                    // passes = 2 becomes 4, which equals Count, so 7 is returned. If passes is 0,
                    // no adjustment is made.
                    passes += 2;
                }

                if (passes == events.Count)
                {
                    _logger.Trace("[Recurrence Engine] Theory passes for all events. Returning best theory.");
                    return difference;
                }

                // The first winner must exceed Count / 2 dates. Later theories must then strictly
                // beat the best count so far, so on a tie the earlier one is kept.
                if (passes > (bestMatch ?? events.Count / 2))
                {
                    bestTheory = difference;
                    bestMatch = passes;
                }
            }

            _logger.Trace("[Recurrence Engine] Exact interval could not be determined. Retuning best theory.");
            return bestTheory;
        }

        /// <summary>
        /// Gets the type of the ews DayOfWeek object from the dotnet BCL DayOfWeek object
        /// </summary>
        /// <param name="day">The day of week.</param>
        /// <returns></returns>
        private DaysOfWeek GetEWSDayOfWeek(DayOfWeek day)
        {
            switch (day)
            {
                case DayOfWeek.Friday:
                    return DaysOfWeek.Friday;
                case DayOfWeek.Monday:
                    return DaysOfWeek.Monday;
                case DayOfWeek.Saturday:
                    return DaysOfWeek.Saturday;
                case DayOfWeek.Sunday:
                    return DaysOfWeek.Sunday;
                case DayOfWeek.Thursday:
                    return DaysOfWeek.Thursday;
                case DayOfWeek.Tuesday:
                    return DaysOfWeek.Tuesday;
                case DayOfWeek.Wednesday:
                    return DaysOfWeek.Wednesday;
                default:
                    // Only the seven defined DayOfWeek values map. Any other cast value throws.
                    throw new ArgumentOutOfRangeException();
            }
        }

        /// <summary>
        /// Gets the common group (by a key selector) for an event cluster - to check that they all fall under one month/day rule
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="events">The events.</param>
        /// <param name="keySelector">The key selector.</param>
        /// <returns></returns>
        private Group<T> GetCommonGroup<T>(List<AppointmentModel> events, Func<AppointmentModel, T> keySelector)
        {
            _logger.Trace("[Recurrence Engine] Getting common group for the passed in events and passed in grouping.");
            //order the groups by events in descending order, gather the highest score then
            //dotnet will provide the first item that has the max value - so items is always sorted descending this way
            return events.GroupBy(keySelector)
                         .Select((x) => new Group<T>
                                         {
                                             Key = x.Key,
                                             Events = x.OrderBy(y => y.ScheduleBegin).ToList()
                                         })
                        .OrderByDescending(x => x.Events.Count)
                        .First();
        }

        private class Group<TKey>
        {
            public TKey Key { get; set; }
            public List<AppointmentModel> Events { get; set; }
        }

    }
}
