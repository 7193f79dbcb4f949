/*
 * Models a recurring appointment series as a date-keyed map of slots, each holding an appointment
 * or null for a deleted or missing occurrence. A static factory fixes the pattern kind and its
 * parts. FromEvents or an Initialize overload then sets the start, duration and time of day,
 * builds the date generator for that kind and fills the slots. The generator must exist before
 * GetNext or GetNextFrom is called. FromEvents works out the series start, time and duration from
 * the events themselves, then lays each event into the generated slots. Later calls add, replace
 * or blank slots, and GetExceptions reports every slot that departs from the pattern's time or
 * duration.
 */
namespace AlroLor.Module.Models
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using static OMXUtility;

    /// <summary>
    /// Recurrence Model containing all recurrence rules and application logic.
    /// Recommended usage is RecurrenceModel.<Method>.FromEvents(events)
    /// </summary>
    public class RecurrenceModel
    {
        /// <summary>
        /// Helper used for nth-weekday lookups in the MonthNth and YearNth cases; it is always
        /// created by the private constructor and is not touched by UpdateDefinition.
        /// </summary>
        private readonly IDateHelper _dateHelper;
        /// <summary>
        /// Slots keyed by date at midnight. A null value marks a deleted or missing occurrence, so
        /// Count includes those slots while GetEvents skips them.
        /// </summary>
        private readonly Dictionary<DateTime, AppointmentModel> items;

        /// <summary>
        /// Maps one slot's date to the next. It is null until InitializeGenerator runs from
        /// Initialize or UpdateDefinition, and GetNextFrom refuses to run before then.
        /// </summary>
        private Func<DateTime, DateTime> generator;

        /// <summary>
        /// Model pattern recurrence interval.
        /// </summary>
        public int Interval { get; private set; }

        /// <summary>
        /// Model pattern instance (i.e.: 3 in 3rd thursday of the month).
        /// </summary>
        public int Instance { get; private set; }

        /// <summary>
        /// Model pattern calendar day of month.
        /// </summary>
        public int Day { get; private set; }

        /// <summary>
        /// Model pattern calendar month.
        /// </summary>
        public int Month { get; private set; }

        /// <summary>
        /// Model recurrence type (Daily, Monthly, MonthNth, Weekly, Yearly, YearNth).
        /// </summary>
        public RecurrenceType RecurrenceType { get; private set; }

        /// <summary>
        /// Model pattern days of week.
        /// </summary>
        public DaysOfWeek WeekDays { get; private set; }

        /// <summary>
        /// Model pattern start date inclusive.
        /// </summary>
        public DateTime PatternStart { get; private set; }

        /// <summary>
        /// Model pattern end date inclusive.
        /// </summary>
        public DateTime PatternEnd { get; private set; }

        /// <summary>
        /// Model pattern event duration in minutes.
        /// </summary>
        public int Duration { get; private set; }

        /// <summary>
        /// Model event time of day.
        /// </summary>
        public TimeSpan TimeOfDay { get; private set; }

        /// <summary>
        /// Number of occurrences including missing occurrences.
        /// </summary>
        public int Occurrences
        {
            get
            {
                return items.Count;
            }
        }

        /// <summary>
        /// Number of occurrences deleted or missing.
        /// </summary>
        public int DeletedOccurrences
        {
            get
            {
                return items.Values.Where(x => x == null).Count();
            }
        }

        /// <summary>
        /// Constructs default Recurrence Model object.
        /// </summary>
        private RecurrenceModel()
        {
            // The constructor is private, so instances come only from the static factories, whose
            // object initializers set the private setters.
            items = new Dictionary<DateTime, AppointmentModel>();
            _dateHelper = new DateHelper();
        }

        /// <summary>
        /// Gets list of events. Missing occurrences are excluded.
        /// </summary>
        /// <returns>List of all recurrence events.</returns>
        public List<AppointmentModel> GetEvents()
        {
            // Null slots are filtered out, so the result can be shorter than Occurrences.
            return items.Values.Where(x => x != null).ToList();
        }

        /// <summary>The series' appointments by date, as Exchange appointments take them.</summary>
        public Dictionary<DateTime, OTAppointmentModel> RecurrenceList => items.Where(x => x.Value != null).ToDictionary(x => x.Key, x => new OTAppointmentModel(x.Value));

        #region Generators

        /// <summary>
        /// Validates the parts, then returns a model with no slots or generator yet; FromEvents or
        /// Initialize must follow before any occurrence exists.
        /// </summary>
        public static RecurrenceModel Yearly(int month, int day, int interval)
        {
            ValidateDay(day);
            ValidateMonth(month);
            ValidateInterval(interval);
            return new RecurrenceModel
            {
                RecurrenceType = RecurrenceType.Yearly,
                Day = day,
                Month = month,
                Interval = interval
            };
        }

        /// <summary>
        /// Month and instance pick the nth given weekday of that month every Interval years.
        /// </summary>
        public static RecurrenceModel YearNth(int month, DaysOfWeek dayOfWeek, int instance, int interval)
        {
            ValidateMonth(month);
            ValidateDayOfWeek(dayOfWeek);
            ValidateInstance(instance);
            ValidateInterval(interval);
            return new RecurrenceModel
            {
                RecurrenceType = RecurrenceType.YearNth,
                Instance = instance,
                Month = month,
                WeekDays = dayOfWeek,
                Interval = interval
            };
        }

        /// <summary>
        /// Day is clamped to shorter months both by the generator and by the master-event check.
        /// </summary>
        public static RecurrenceModel Monthly(int day, int interval)
        {
            ValidateDay(day);
            ValidateInterval(interval);
            return new RecurrenceModel
            {
                RecurrenceType = RecurrenceType.Monthly,
                Day = day,
                Interval = interval
            };
        }

        /// <summary>
        /// With the exact Monday to Friday or Saturday and Sunday mask, Instance counts matching
        /// days of the month instead of one weekday, and Instance 5 means the last such day.
        /// </summary>
        public static RecurrenceModel MonthNth(DaysOfWeek dayOfWeek, int instance, int interval)
        {
            ValidateDayOfWeek(dayOfWeek);
            ValidateInstance(instance);
            ValidateInterval(interval);
            return new RecurrenceModel
            {
                RecurrenceType = RecurrenceType.MonthNth,
                Instance = instance,
                WeekDays = dayOfWeek,
                Interval = interval
            };
        }

        /// <summary>
        /// Any date fits a daily pattern, so the master event starts on the first event's date.
        /// </summary>
        public static RecurrenceModel Daily(int interval)
        {
            ValidateInterval(interval);
            return new RecurrenceModel
            {
                RecurrenceType = RecurrenceType.Daily,
                Interval = interval
            };
        }

        /// <summary>
        /// Several days may be set; when Interval exceeds 1, the generator counts weeks from
        /// Sunday.
        /// </summary>
        public static RecurrenceModel Weekly(DaysOfWeek daysOfWeek, int interval)
        {
            ValidateDaysOfWeek(daysOfWeek);
            ValidateInterval(interval);
            return new RecurrenceModel
            {
                RecurrenceType = RecurrenceType.Weekly,
                WeekDays = daysOfWeek,
                Interval = interval
            };
        }

        #endregion


        #region Validators

        private static void ValidateDay(int day)
        {
            if (day < 0 || day > 31)
            {
                throw new ArgumentException("Day must be a value between 1 and 31.", "day");
            }
        }

        private static void ValidateDaysOfWeek(DaysOfWeek daysOfWeek)
        {
            if (daysOfWeek == 0)
            {
                throw new ArgumentException("Day of week must have a value.", "daysOfWeek");
            }
        }

        private static void ValidateDayOfWeek(DaysOfWeek daysOfWeek)
        {
            ValidateDaysOfWeek(daysOfWeek);
            // A mask with several days passes only when it is exactly Monday to Friday, exactly
            // Saturday and Sunday, or all seven days; for example, Monday with Wednesday is
            // rejected.
            if (daysOfWeek.HasMultipleFlags() && !(IsOnlyWeekdaysMask(daysOfWeek) || IsOnlyWeekendsMask(daysOfWeek)) && !IsAllDaysMask(daysOfWeek))
            {
                throw new ArgumentException("Day of week must be a single value, or be a monthly first weekday", "dayOfWeek");
            }
        }

        private static void ValidateInstance(int instance)
        {
            if (instance < 0 || instance > 5)
            {
                throw new ArgumentException("Instance must be a value between 1 and 5.", "instance");
            }
        }

        private static void ValidateMonth(int month)
        {
            if (month < 0 || month > 12)
            {
                throw new ArgumentException("Month must be a value between 1 and 12.", "month");
            }
        }

        private static void ValidateInterval(int interval)
        {
            // Zero is rejected along with negatives, which keeps each generator step moving
            // forward in time.
            if (interval <= 0)
            {
                throw new ArgumentException("Interval must be greater than 0.");
            }
        }

        private void ValidateDate(DateTime date)
        {
            // Only dates that already hold a slot are accepted, so callers must pass a date the
            // pattern produced, with the time part stripped as the callers here do.
            if (!items.ContainsKey(date))
            {
                throw new InvalidOperationException("The specified date is invalid for this recurrence model.");
            }
        }

        public static bool IsOnlyWeekdaysMask(DaysOfWeek days)
        {
            // True only when all five weekdays are present and no weekend day is, so a Monday to
            // Saturday mask returns false.
            return HasAllWeekdays(days) && HasNoWeekends(days);
        }

        public static bool IsOnlyWeekendsMask(DaysOfWeek days)
        {
            return HasNoWeekdays(days) && HasAllWeekends(days);
        }

        public static bool IsAllDaysMask(DaysOfWeek days)
        {
            return HasAllWeekdays(days) && HasAllWeekends(days);
        }

        public static bool HasAllWeekdays(DaysOfWeek days)
        {
            // HasFlag with a combined value is true only when every one of those bits is set.
            return days.HasFlag(DaysOfWeek.Monday | DaysOfWeek.Tuesday | DaysOfWeek.Wednesday | DaysOfWeek.Thursday | DaysOfWeek.Friday);
        }

        public static bool HasAllWeekends(DaysOfWeek days)
        {
            return days.HasFlag(DaysOfWeek.Sunday | DaysOfWeek.Saturday);
        }

        public static bool HasNoWeekdays(DaysOfWeek days)
        {
            return !days.HasFlag(DaysOfWeek.Monday) && !days.HasFlag(DaysOfWeek.Tuesday) && !days.HasFlag(DaysOfWeek.Wednesday) && !days.HasFlag(DaysOfWeek.Thursday) && !days.HasFlag(DaysOfWeek.Friday);
        }

        public static bool HasNoWeekends(DaysOfWeek days)
        {
            return !days.HasFlag(DaysOfWeek.Saturday) && !days.HasFlag(DaysOfWeek.Sunday);
        }

        #endregion

        #region Support Methods

        #region Public

        public RecurrenceModel FromEvents(List<AppointmentModel> events)
        {
            // The master event fixes the series start date, time and duration; its Start becomes
            // the pattern start for slot filling.
            Event master = GetMasterEvent(events);
            Initialize(master.Start, master.Duration, events);
            return this;
        }

        #region Private

        private Event GetMasterEvent(List<AppointmentModel> events)
        {
            // Each case hands the generic overload a predicate that says whether a date fits the
            // pattern; any other RecurrenceType value throws.
            switch (RecurrenceType)
            {
                case RecurrenceType.Daily:
                    return GetMasterEvent(events, (x) => { return true; });
                case RecurrenceType.Monthly:
                    // Day 31 stands for the last day of each month, so a month shorter than 31
                    // days matches on its last day. Any other day value is clamped the same way,
                    // as the generator does.
                    return GetMasterEvent(events, (x) => { return x.Day == Math.Min(Day, DateTime.DaysInMonth(x.Year, x.Month)); });
                case RecurrenceType.MonthNth:
                    // Mask patterns compare the date against the computed nth or last matching
                    // day, while single-day patterns compare both the weekday and the helper's
                    // instance number.
                    return GetMasterEvent(events, (x) => { return (IsOnlyWeekdaysMask(WeekDays) || IsOnlyWeekendsMask(WeekDays)) ? x.Date == GetNthMaskDay(x) : x.DayOfWeek == GetDayOfWeek(WeekDays) && _dateHelper.GetInstance(x) == Instance; });
                case RecurrenceType.Weekly:
                    // Any day in the mask fits whatever the week, so Interval plays no part in
                    // choosing the master date.
                    return GetMasterEvent(events, (x) => { return WeekDays.HasFlag(GetOlDayOfWeek(x.DayOfWeek)); });
                case RecurrenceType.Yearly:
                    // Unlike the Monthly case, Day is compared as given, without clamping.
                    return GetMasterEvent(events, (x) => { return x.Day == Day && x.Month == Month; });
                case RecurrenceType.YearNth:
                    return GetMasterEvent(events, (x) => { return x.DayOfWeek == GetDayOfWeek(WeekDays) && x.Month == Month && _dateHelper.GetInstance(x) == Instance; });
                default:
                    throw new InvalidOperationException(@"Recurrence type must have a value.");
            }
        }

        private Event GetMasterEvent(List<AppointmentModel> events, Func<DateTime, bool> valid)
        {
            // Scans forward from the first event's date to the earliest date that fits the
            // pattern, which becomes the series start even when no event falls on it. An empty
            // list throws from First here, before Initialize's own checks run.
            DateTime date = events.First().ScheduleBegin.Date;
            while (!valid(date)) date = date.AddDays(1);

            // The first event whose start fits is the fallback source of time and duration; First
            // throws InvalidOperationException when no event fits.
            AppointmentModel item = events.First((x) => { return valid(x.ScheduleBegin); });
            // Time is the most repeated start time among fitting events, else among all events,
            // else the fallback event's own start; for example, fitting starts at 9:00, 9:00 and
            // 10:00 give 9:00.
            DateTime time = GetCommonTime(events.Where((x) => { return valid(x.ScheduleBegin); }).ToList()) ?? GetCommonTime(events) ?? item.ScheduleBegin;
            // Duration uses the same three-step choice; for example, fitting durations of 30, 30
            // and 60 minutes give 30.
            int duration = GetCommonDuration(events.Where((x) => { return valid(x.ScheduleBegin); }).ToList()) ?? GetCommonDuration(events) ?? item.Duration;

            date = date.Time(time);
            return new Event { Start = date, Duration = duration };
        }

        private DateTime GetNthMaskDay(DateTime date)
        {
            // Instance 5 means the last matching day, so the scan starts at the month's end, walks
            // backward and stops at the first hit.
            bool last = Instance == 5;
            DateTime day = new DateTime(date.Year, date.Month, last ? DateTime.DaysInMonth(date.Year, date.Month) : 1);
            int count = 0;
            while (true)
            {
                // For other instances the scan walks forward from the 1st, counting mask days. For
                // example, with the weekday mask and Instance 2, in a month starting on Saturday,
                // Monday the 3rd counts 1 and Tuesday the 4th counts 2 and is returned.
                if (WeekDays.HasFlag(GetOlDayOfWeek(day.DayOfWeek)) && ++count >= (last ? 1 : Instance)) return day;
                day = day.AddDays(last ? -1 : 1);
            }
        }

        /// <summary>
        /// Finds the occurrence at the provided date.
        /// </summary>
        /// <param name="date">Date of occurrence.</param>
        /// <returns>Appointment model for the specified date.</returns>
        public AppointmentModel GetOccurrence(DateTime date)
        {
            // The time is dropped because slots are keyed by date alone; a deleted slot returns
            // null.
            date = date.Date;
            ValidateDate(date);
            return items[date];
        }

        private DayOfWeek GetDayOfWeek(DaysOfWeek day)
        {
            // Only single-day masks convert; a combined mask throws here instead of picking one of
            // its days.
            if (day.HasMultipleFlags())
            {
                throw new ArgumentException("Cannot convert multi-day mask to DayOfWeek.");
            }

            switch (day)
            {
                case DaysOfWeek.Monday:
                    return DayOfWeek.Monday;
                case DaysOfWeek.Tuesday:
                    return DayOfWeek.Tuesday;
                case DaysOfWeek.Wednesday:
                    return DayOfWeek.Wednesday;
                case DaysOfWeek.Thursday:
                    return DayOfWeek.Thursday;
                case DaysOfWeek.Friday:
                    return DayOfWeek.Friday;
                case DaysOfWeek.Saturday:
                    return DayOfWeek.Saturday;
                case DaysOfWeek.Sunday:
                    return DayOfWeek.Sunday;
                default:
                    throw new ArgumentOutOfRangeException();
            }
        }

        /// <summary>
        /// Maps a calendar weekday to its flag so it can be tested against WeekDays with HasFlag.
        /// </summary>
        private DaysOfWeek GetOlDayOfWeek(DayOfWeek day)
        {
            switch (day)
            {
                case DayOfWeek.Monday:
                    return DaysOfWeek.Monday;
                case DayOfWeek.Tuesday:
                    return DaysOfWeek.Tuesday;
                case DayOfWeek.Wednesday:
                    return DaysOfWeek.Wednesday;
                case DayOfWeek.Thursday:
                    return DaysOfWeek.Thursday;
                case DayOfWeek.Friday:
                    return DaysOfWeek.Friday;
                case DayOfWeek.Saturday:
                    return DaysOfWeek.Saturday;
                case DayOfWeek.Sunday:
                    return DaysOfWeek.Sunday;
                default:
                    throw new ArgumentOutOfRangeException();
            }
        }

        private DateTime? GetCommonTime(List<AppointmentModel> events)
        {
            // Only start times shared by two or more events count. The largest group wins, ties
            // keep the group met first because the sort is stable, and null comes back when no
            // time repeats.
            var groups = events.GroupBy(x => x.ScheduleBegin.TimeOfDay).Where(x => x.Count() > 1).OrderByDescending(x => x.Count());
            // Returns the full start of the winning group's first event, not just its time of day.
            return groups.Select(x => new DateTime?(x.First().ScheduleBegin)).FirstOrDefault();
        }

        private int? GetCommonDuration(List<AppointmentModel> events)
        {
            var groups = events.GroupBy(x => x.Duration).Where(x => x.Count() > 1).OrderByDescending(x => x.Count());
            // Durations follow the same rule: 30, 30 and 60 minutes give 30, while 30, 45 and 60
            // give null.
            return groups.Select(x => new int?(x.Key)).FirstOrDefault();
        }

        #endregion

        #endregion

        #region Advanced

        #region Public

        /// <summary>
        /// Initializes model using pattern <paramref name="start"/>, event <paramref name="duration"/>, end date and model definition.
        /// </summary>
        /// <param name="start">Model pattern event start date and time.</param>
        /// <param name="duration">Model pattern event duration in minutes.</param>
        public void Initialize(DateTime start, int duration)
        {
            // Sets up an empty series. PatternEnd equals PatternStart, so the first AddOccurrence
            // or AddMissingOccurrence fills the start date and later ones advance from it.
            PatternStart = start.Date;
            PatternEnd = this.PatternStart;
            Duration = duration;
            TimeOfDay = start.TimeOfDay;

            // The generator is rebuilt from the current RecurrenceType and its parts, and any
            // previous slots are dropped.
            InitializeGenerator();
            items.Clear();
        }

        /// <summary>
        /// Initializes model using pattern <paramref name="start"/>, event <paramref name="duration"/>, end date and <paramref name="events"/> collection.
        /// </summary>
        /// <param name="start">Model pattern event start date and time.</param>
        /// <param name="duration">Model pattern event duration in minutes.</param>
        /// <param name="events">List of events for date-cordinated exception model.</param>
        public void Initialize(DateTime start, int duration, List<AppointmentModel> events)
        {
            // The list must be non-empty, no duration may be negative, and no two events may share
            // a calendar date, since each slot holds one event.
            if (!events.Any()) throw new ArgumentException("No events specified.");
            if (events.Any(x => x.Duration < 0)) throw new ArgumentException("Events cannot have a negative duration.");
            if (events.GroupBy(x => x.ScheduleBegin.Date).Any(x => x.Count() > 1)) throw new ArgumentException("Only one event is allowed on a given day.");

            InitializeGenerator();
            items.Clear();

            // Starting previous at DateTime's minimum makes the first window take in every event
            // dated before start.
            DateTime previous = new DateTime().Date;
            DateTime current = start;
            // The loop runs at least until a slot reaches the date of the list's final element, so
            // that element should carry the latest date.
            DateTime last = events.Last().ScheduleBegin.Date;

            // Queue of events that fell between generated dates; they are handed, oldest first, to
            // later slots that have no event of their own.
            List<AppointmentModel> follow = new List<AppointmentModel>();
            do
            {
                // match is the event on the slot's own date, and range is the events strictly
                // between the previous slot and this one. range is a lazy query, but every use of
                // it happens before previous and current move.
                AppointmentModel match = events.FirstOrDefault(x => x.ScheduleBegin.Date == current.Date);
                IEnumerable<AppointmentModel> range = events.Where(x => x.ScheduleBegin.Date > previous.Date && x.ScheduleBegin.Date < current.Date);

                // Example with Daily, interval 2, from the 1st, and events on the 1st, 4th and
                // 5th. The 1st takes its event and the 3rd is null. The 5th takes its event and
                // queues the 4th. The loop then goes on to the 7th, which takes the queued event,
                // so PatternEnd becomes the 7th.
                if (match != null)
                {
                    items.Add(current.Date, match);
                    follow.AddRange(range);
                }
                else if (follow.Count > 0)
                {
                    items.Add(current.Date, follow[0]);
                    follow.RemoveAt(0);
                    follow.AddRange(range);
                }
                else if (range.Any())
                {
                    items.Add(current.Date, range.First());
                    follow.AddRange(range.Skip(1));
                }
                else
                {
                    // No event remains on or before this slot, so the slot is recorded as missing.
                    items.Add(current.Date, null);
                }

                // The loop ends once the last slot is on or after the final event's date and the
                // queue is empty.
                previous = current;
                current = generator(current);
            } while (previous < last || follow.Count > 0);

            // Pattern fields are written only after the slots are built. PatternEnd is the last
            // slot's date, which can lie past the last event when queued events needed extra
            // slots.
            PatternStart = start.Date;
            PatternEnd = previous.Date;
            Duration = duration;
            TimeOfDay = start.TimeOfDay;
        }

        #endregion

        #region Private

        /// <summary>
        /// Builds the step function for the pattern type; an unmatched type leaves the generator as
        /// it was, which is null on a fresh model.
        /// </summary>
        private void InitializeGenerator()
        {
            switch (RecurrenceType)
            {
                case RecurrenceType.Daily:
                    generator = (current) => { return current.AddDays(Interval); };
                    break;
                case RecurrenceType.Monthly:
                    generator = (current) =>
                    {
                        // Day is reapplied after AddMonths because AddMonths clamps to a short
                        // month and would keep the shorter day. With Day 31, the 31st of January
                        // steps to the 28th of February, then to the 31st of March rather than the
                        // 28th.
                        DateTime next = current.AddMonths(Interval);
                        int day = Math.Min(Day, DateTime.DaysInMonth(next.Year, next.Month));
                        // The rebuilt value keeps hours, minutes and seconds but drops any
                        // milliseconds.
                        return new DateTime(next.Year, next.Month, day, next.Hour, next.Minute, next.Second);
                    };
                    break;
                case RecurrenceType.MonthNth:
                    generator = (current) =>
                    {
                        DateTime next = current.AddMonths(Interval);
                        // The weekday and weekend masks are resolved by scanning the target month,
                        // the same way GetNthMaskDay does.
                        if (IsOnlyWeekdaysMask(WeekDays) || IsOnlyWeekendsMask(WeekDays))
                        {
                            // count starts at 1 because the day the loop stops on is itself the
                            // Instance-th match. For Instance 2 with the weekday mask in a month
                            // starting Monday, the 1st raises count to 2 and the loop stops on the
                            // 2nd.
                            int count = 1;
                            if (Instance == 5)
                            {
                                next = new DateTime(next.Year, next.Month, DateTime.DaysInMonth(next.Year, next.Month), next.Hour, next.Minute, next.Second);
                            }
                            else
                            {
                                next = new DateTime(next.Year, next.Month, 1, next.Hour, next.Minute, next.Second);
                            }

                            if (Instance == 5)
                            {
                                // Instance 5 means the last matching day, found by stepping back
                                // from the month's end.
                                while (!WeekDays.HasFlag(GetOlDayOfWeek(next.DayOfWeek)))
                                {
                                    next = next.AddDays(-1);
                                }
                            }
                            else
                            {
                                while (!WeekDays.HasFlag(GetOlDayOfWeek(next.DayOfWeek)) || count < Instance)
                                {
                                    if (WeekDays.HasFlag(GetOlDayOfWeek(next.DayOfWeek)))
                                    {
                                        count++;
                                    }
                                    next = next.AddDays(1);
                                }
                            }
                            return next;
                        }

                        // Single-day patterns cap the instance at what GetInstancesInMonth returns
                        // for that month and weekday, then take that day from the helper.
                        var instance = Math.Min(Instance, _dateHelper.GetInstancesInMonth(next.Year, next.Month, GetDayOfWeek(WeekDays)));
                        return _dateHelper.GetDayOfMonth(next.Year, next.Month, GetDayOfWeek(WeekDays), instance);
                    };
                    break;
                case RecurrenceType.Weekly:
                    generator = (current) =>
                    {
                        DateTime next = current;
                        do
                        {
                            next = next.AddDays(1);
                            // Each step onto a Sunday skips Interval minus 1 further weeks, so
                            // weeks run from Sunday. For example, with Interval 2 and Monday with
                            // Thursday, a Thursday walks to Sunday, jumps a week, and returns the
                            // Monday eleven days after it.
                            if (next.DayOfWeek == DayOfWeek.Sunday)
                            {
                                next = next.AddDays(7 * (Interval - 1));
                            }
                        } while (!WeekDays.HasFlag(GetOlDayOfWeek(next.DayOfWeek)));
                        return next;
                    };
                    break;
                case RecurrenceType.Yearly:
                    // AddYears moves 29 February to 28 February in a non-leap year.
                    generator = (current) => { return current.AddYears(Interval); };
                    break;
                case RecurrenceType.YearNth:
                    generator = (current) =>
                    {
                        // Only the year is taken from AddYears; the month is always Month, and the
                        // time of day is copied from current.
                        var year = current.AddYears(Interval).Year;
                        var instance = Math.Min(Instance, _dateHelper.GetInstancesInMonth(year, Month, GetDayOfWeek(WeekDays)));
                        var date = _dateHelper.GetDayOfMonth(year, Month, GetDayOfWeek(WeekDays), instance);
                        return new DateTime(date.Year, date.Month, date.Day, current.Hour, current.Minute, current.Second);
                    };
                    break;
            }
        }

        #endregion

        #endregion

        #region Exception Support

        /// <summary>
        /// Gets collection of exceptions defined by recurrence model.
        /// </summary>
        /// <returns>Recurrence exceptions.</returns>
        public List<RecurrenceExceptionModel> GetExceptions()
        {
            // A slot counts as an exception when it is empty, when its event starts at a time
            // other than the slot's date at TimeOfDay, or when it lasts other than Duration.
            // Results are in date order: empty slots carry only the expected start, while changed
            // ones carry the event and the expected start.
            return items.Where(x => x.Value == null || x.Value.ScheduleBegin != x.Key.Time(TimeOfDay) || x.Value.Duration != Duration).OrderBy(x => x.Key).Select(x => x.Value == null ? new RecurrenceExceptionModel(x.Key.Time(TimeOfDay)) : new RecurrenceExceptionModel(x.Value, x.Key.Time(TimeOfDay))).ToList();
        }

        #endregion

        #region Generator Support

        /// <summary>
        /// Gets the next date using recurrence rules.
        /// </summary>
        public DateTime GetNext()
        {
            // With no slots the next date is the pattern end itself at TimeOfDay, rather than one
            // step past it.
            if (items.Count == 0)
            {
                return PatternEnd.Time(TimeOfDay);
            }

            return GetNextFrom(PatternEnd);
        }

        /// <summary>
        /// Gets the next date from a non-sequential date using recurrence rules.
        /// </summary>
        public DateTime GetNextFrom(DateTime date)
        {
            if (generator == null)
            {
                throw new InvalidOperationException("Interval has not been set. Interval must be non-zero.");
            }

            // The date is paired with TimeOfDay through Time before stepping, so any date may be
            // passed, not only one already in the series.
            return generator(date.Time(TimeOfDay));
        }

        #endregion



        #region Local Operation Support

        #region Additions

        /// <summary>
        /// Adds a new occurrence to the end of the date-cordinated list and returns the added date. Next occurrence date is defined by recurrence model logic.
        /// </summary>
        /// <param name="item">Appointment model to add.</param>
        /// <returns>Date at which occurrence was added.</returns>
        public DateTime AddOccurrence(AppointmentModel item)
        {
            if (item == null)
            {
                throw new ArgumentNullException("item");
            }

            // The first slot goes on PatternEnd as Initialize left it, and each later one moves
            // PatternEnd one generator step on, so slots stay in pattern order.
            if (items.Count > 0)
            {
                PatternEnd = GetNext().Date;
            }

            items.Add(PatternEnd, item);
            return PatternEnd.Time(TimeOfDay);
        }

        #endregion

        #region Updates

        /// <summary>
        /// Updates occurrence with new data.
        /// </summary>
        /// <param name="date">Date of occurrence.</param>
        /// <param name="item">Replaced occurrence.</param>
        public void UpdateOccurrence(DateTime date, AppointmentModel item)
        {
            if (item == null)
            {
                throw new ArgumentNullException("item");
            }

            date = date.Date;
            ValidateDate(date);
            // Only an existing slot can be replaced, and a null item is refused, so blanking a
            // slot goes through DeleteOccurrence.
            items[date] = item;
        }

        #endregion

        #region Deletions

        /// <summary>
        /// Deletes the event that occurred on specified date.
        /// </summary>
        /// <param name="date">Date to delete.</param>
        public void DeleteOccurrence(DateTime date)
        {
            date = date.Date;
            ValidateDate(date);
            // The slot is kept with a null value rather than removed, so it still counts in
            // Occurrences and is reported by GetExceptions.
            items[date] = null;
        }

        #endregion

        #region Missing Occurrences

        /// <summary>
        /// Adds missing occurrence.
        /// </summary>
        /// <returns>Date of newly added occurrence.</returns>
        public DateTime AddMissingOccurrence()
        {
            // Steps exactly like AddOccurrence but stores null, extending the series with a slot
            // that has no event.
            if (items.Count > 0)
            {
                PatternEnd = GetNext().Date;
            }

            items.Add(PatternEnd, null);
            return PatternEnd.Time(TimeOfDay);
        }

        #endregion

        #region Model

        /// <summary>
        /// Updates model definition with specified parameters.
        /// </summary>
        /// <param name="newModel">Replacement model.</param>
        public void UpdateDefinition(RecurrenceModel newModel)
        {
            // Every pattern field is copied from newModel, including PatternStart and PatternEnd.
            // The generator is then rebuilt for the new type and all slots are cleared, so the
            // series must be refilled afterwards.
            Day = newModel.Day;
            Duration = newModel.Duration;
            Interval = newModel.Interval;
            Instance = newModel.Instance;
            Month = newModel.Month;
            PatternEnd = newModel.PatternEnd;
            PatternStart = newModel.PatternStart;
            RecurrenceType = newModel.RecurrenceType;
            TimeOfDay = newModel.TimeOfDay;
            WeekDays = newModel.WeekDays;

            InitializeGenerator();
            items.Clear();
        }

        #endregion

        #endregion

        /// <summary>
        /// Result of master-event detection: the series start date with its chosen time, and the
        /// chosen duration in minutes.
        /// </summary>
        private class Event
        {
            public DateTime Start { get; set; }
            public int Duration { get; set; }
        }

        #endregion
    }
}
