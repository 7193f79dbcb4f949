/*
 * Adapts LinqLayer staff availability records and their exceptions to the IAvailability and
 * IAvailabilityException interfaces by converting stored values to and from NodaTime types.
 * Integer minutes become Durations, stored integers are cast to enums, and DateTime dates become
 * LocalDates. Start times are stored as local DateTime values but exposed as UTC times of day; the
 * setters put a time on a date, treat it as UTC and convert it back to local. The exceptions
 * collection is a ProxyCollection that converts between stored exception records and adapters with
 * two supplied functions.
 */
using NodaTime;
using System;
using cytelor.Data;
using cytelor.Business;
using System.Collections.Generic;

namespace cytelor.Proxy.Adapter {
    public class StaffAvailabilityAdapter : IAvailability {
        private readonly global::LinqLayer.StaffAvailability source;
        private readonly ProxyCollection<IAvailabilityException, global::LinqLayer.StaffAvailabilityException> exceptions;

        public StaffAvailabilityAdapter(global::LinqLayer.StaffAvailability source) {
            this.source = source;
            // The second function turns an interface item back into its stored record. Null gives
            // ArgumentNullException, and any implementation other than
            // StaffAvailabilityExceptionAdapter gives InvalidOperationException naming its type.
            this.exceptions = new ProxyCollection<IAvailabilityException, LinqLayer.StaffAvailabilityException>(
                source.Exceptions,
                x => new StaffAvailabilityExceptionAdapter(x),
                x => {
                    if (x == null) throw new ArgumentNullException("x");
                    StaffAvailabilityExceptionAdapter adapter = x as StaffAvailabilityExceptionAdapter;
                    if (adapter == null) throw new InvalidOperationException(string.Format("Adapter '{0}' unknown.", x.GetType().Namespace + "." + x.GetType().Name));
                    return adapter.UnderlyingObject;
                });
        }

        public global::LinqLayer.StaffAvailability UnderlyingObject {
            get { return this.source; }
        }

        public int Id {
            get { return this.source.AvailabilityID; }
        }

        public int DayOfMonth {
            get { return this.source.DayOfMonth; }
            set { this.source.DayOfMonth = value; }
        }

        public DaysOfWeek DayOfWeekMask {
            // The stored integer is cast straight to the enum with no range check, so any value,
            // bit combinations included, passes through unchanged.
            get { return (DaysOfWeek)this.source.DayOfWeekMask; }
            set { this.source.DayOfWeekMask = (int)value; }
        }

        public Duration Duration {
            get { return Duration.FromMinutes(this.source.Duration); }
            // The int cast truncates TotalMinutes, so 90.5 minutes is stored as 90 and seconds are
            // lost.
            set { this.source.Duration = (int)value.ToTimeSpan().TotalMinutes; }
        }

        public int EmployeeID {
            get { return this.source.EmployeeID; }
            set { this.source.EmployeeID = value; }
        }

        public int Instance {
            get { return this.source.Instance; }
            set { this.source.Instance = value; }
        }

        public int Interval {
            get { return this.source.Interval; }
            set { this.source.Interval = value; }
        }

        public int MonthOfYear {
            get { return this.source.MonthOfYear; }
            set { this.source.MonthOfYear = value; }
        }

        public Nullable<LocalDate> PatternEndDate {
            get {
                // The end date is rebuilt as the UTC calendar date of ActualStartTime plus the
                // stored end-minus-start gap in whole days. Example: a ten-day gap with a start
                // whose UTC date falls one day after its local date returns an end ten days after
                // that UTC date.
                if (this.source.PatternEndDate.HasValue == true) {
                    DateTime dtSourceStartTime = this.ActualStartTime.ToUniversalTime();
                    LocalDate patternStartDate = new LocalDate(dtSourceStartTime.Year, dtSourceStartTime.Month, dtSourceStartTime.Day);
                    TimeSpan difference = this.source.PatternEndDate.Value - this.source.PatternStartDate;
                    return patternStartDate.PlusDays(difference.Days);
                }
                return null;
            }
            set {
                // Stores only the calendar date, at midnight; null clears the stored end date.
                if (value.HasValue == true) {
                    this.source.PatternEndDate = new DateTime(value.Value.Year, value.Value.Month, value.Value.Day);
                } else {
                    this.source.PatternEndDate = null;
                }
            }
        }

        public LocalDate PatternStartDate {
            // Takes only the year, month and day of the stored value and ignores any time part.
            get { return new LocalDate(this.source.PatternStartDate.Year, this.source.PatternStartDate.Month, this.source.PatternStartDate.Day); }
            set { this.source.PatternStartDate = new DateTime(value.Year, value.Month, value.Day); }
        }

        public RecurrenceType RecurrenceType {
            get { return (RecurrenceType)this.source.RecurrenceType; }
            set { this.source.RecurrenceType = (int)value; }
        }

        public DateTime StartDate {
            // Treats the stored start time as local time and returns it converted to UTC, date
            // included.
            get { return DateTime.SpecifyKind(this.source.StartTime, DateTimeKind.Local).ToUniversalTime(); }
        }

        public LocalTime StartTime {
            get {
                // Uses the same local-to-UTC reading as StartDate and then drops seconds. Example:
                // 09:30 stored in a zone at UTC+2 reads as 07:30.
                DateTime startTime = DateTime.SpecifyKind(this.source.StartTime, DateTimeKind.Local).ToUniversalTime();
                return new LocalTime(startTime.Hour, startTime.Minute);
            }
            set {
                // Reads PatternStartDate, so that date must be set before the time. The UTC date
                // and time are stored as local time, so the stored date can move a day: 23:00 UTC
                // at UTC+2 is stored as 01:00 on the next day.
                this.source.StartTime = new DateTime(this.PatternStartDate.Year, this.PatternStartDate.Month, this.PatternStartDate.Day, value.Hour, value.Minute, 0, DateTimeKind.Utc).ToLocalTime();
            }
        }

        public DateTime ActualStartTime {
            get {
                // Returns the stored value with no kind change or conversion.
                return this.source.StartTime;
            }
        }

        public ICollection<IAvailabilityException> Exceptions {
            get {
                return this.exceptions;
            }
        }
    }

    /// <summary>
    /// Wraps one availability exception record. UnderlyingObject lets the parent adapter's
    /// collection get the record back.
    /// </summary>
    public class StaffAvailabilityExceptionAdapter : IAvailabilityException {
        private readonly global::LinqLayer.StaffAvailabilityException source;

        public StaffAvailabilityExceptionAdapter(global::LinqLayer.StaffAvailabilityException source) {
            this.source = source;
        }

        public global::LinqLayer.StaffAvailabilityException UnderlyingObject {
            get { return this.source; }
        }

        public int Id {
            get { return this.source.ExceptionID; }
        }

        public LocalDate OriginalDate {
            get {
                // Keeps only the calendar date of the stored value.
                return new LocalDate(this.source.OriginalDate.Year, this.source.OriginalDate.Month, this.source.OriginalDate.Day);
            }
            set {
                this.source.OriginalDate = new DateTime(value.Year, value.Month, value.Day);
            }
        }
        public LocalDate? OccurrenceDate {
            get {
                if (source.OccurrenceDate.HasValue) {
                    return new LocalDate(source.OccurrenceDate.Value.Year, source.OccurrenceDate.Value.Month, source.OccurrenceDate.Value.Day);
                } else {
                    return null;
                }
            }
            set {
                if (value.HasValue) {
                    source.OccurrenceDate = new DateTime(value.Value.Year, value.Value.Month, value.Value.Day);
                } else {
                    source.OccurrenceDate = null;
                }
            }
        }
        public LocalTime? StartTime {
            get {
                if (source.StartTime.HasValue) {
                    // Reads the stored time as local time and returns its UTC hour and minute,
                    // like the parent's StartTime.
                    DateTime dtStartTime = DateTime.SpecifyKind(source.StartTime.Value, DateTimeKind.Local).ToUniversalTime();
                    return new LocalTime(dtStartTime.Hour, dtStartTime.Minute);
                } else {
                    return null;
                }
            }
            set {
                if (value.HasValue) {
                    // Puts the time on OccurrenceDate when that is set, otherwise on OriginalDate,
                    // so the relevant date must be set before the time. It then converts from UTC
                    // to local as the parent does.
                    LocalDate date = this.OccurrenceDate.HasValue ? this.OccurrenceDate.Value : this.OriginalDate;
                    source.StartTime = new DateTime(date.Year, date.Month, date.Day, value.Value.Hour, value.Value.Minute, 0, DateTimeKind.Utc).ToLocalTime();
                } else
                    source.StartTime = null;
            }
        }
        public Duration? Duration {
            get { return (source.Duration.HasValue) ? NodaTime.Duration.FromMinutes(source.Duration.Value) : (Duration?)null; }
            // Null stays null; minutes are truncated by the int? cast, as in the parent's
            // Duration.
            set { source.Duration = (value.HasValue) ? (int?)value.Value.ToTimeSpan().TotalMinutes : null; }
        }

        public bool IsDeleted {
            get { return source.IsDeleted; }
            set { source.IsDeleted = value; }
        }

        public int AvailabilityID {
            get { return source.AvailabilityID; }
            set { source.AvailabilityID = value; }
        }
    }
}
