// Stand-in for the EWS Managed API (not served): calendar items and their recurrence. A series is one stored
// master; its occurrences are worked out from the pattern (id "<master>#<n>"), a changed occurrence is stored as an
// exception item and a deleted one is listed on the master, as Exchange reports them.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace Microsoft.Exchange.WebServices.Data
{
    [Serializable]
    public class Appointment : Item
    {
        [NonSerialized] private List<Appointment> appointmentsInSeries;

        public Appointment(ExchangeService service) : base(service) { ItemClass = "IPM.Appointment"; }
        protected override WellKnownFolderName DefaultFolder => WellKnownFolderName.Calendar;

        public DateTime Start { get; set; }
        public DateTime End { get; set; }
        public TimeSpan Duration => End - Start;
        public bool IsAllDayEvent { get; set; }
        public string Location { get; set; }
        public LegacyFreeBusyStatus LegacyFreeBusyStatus { get; set; } = LegacyFreeBusyStatus.Busy;
        public AppointmentType AppointmentType => appointmentType;
        public Recurrence Recurrence { get; set; }
        public OccurrenceInfo FirstOccurrence => firstOccurrence;
        public OccurrenceInfo LastOccurrence => lastOccurrence;
        public OccurrenceInfoCollection ModifiedOccurrences => modifiedOccurrences;
        public DeletedOccurrenceInfoCollection DeletedOccurrences => deletedOccurrences;
        public DateTime? OriginalStart => originalStart;
        // What the server alone sets has no setter (as in the API), so that mapping a model onto an item never writes it.
        internal AppointmentType appointmentType;
        internal OccurrenceInfo firstOccurrence, lastOccurrence;
        internal OccurrenceInfoCollection modifiedOccurrences;
        internal DeletedOccurrenceInfoCollection deletedOccurrences;
        internal DateTime? originalStart;
        internal string MasterId { get; set; }

        /// <summary>Appointments gathered for a series before they are created one by one.</summary>
        public List<Appointment> AppointmentsInSeries => appointmentsInSeries ?? (appointmentsInSeries = new List<Appointment>());

        public static new Appointment Bind(ExchangeService service, ItemId id) => Bind<Appointment>(service, id);
        public static new Appointment Bind(ExchangeService service, ItemId id, PropertySet propertySet) => Bind<Appointment>(service, id);

        public static Appointment BindToRecurringMaster(ExchangeService service, ItemId occurrenceId) => BindToRecurringMaster(service, occurrenceId, null);

        public static Appointment BindToRecurringMaster(ExchangeService service, ItemId occurrenceId, PropertySet propertySet)
        {
            var item = Bind(service, occurrenceId);
            if (item.AppointmentType == AppointmentType.RecurringMaster) return item;
            if (item.MasterId == null)
                throw new ServiceResponseException(ServiceError.ErrorItemNotFound, "The specified object was not found in the store.");
            return Bind(service, new ItemId(item.MasterId));
        }

        public static Appointment BindToOccurrence(ExchangeService service, ItemId recurringMasterId, int occurrenceIndex) => BindToOccurrence(service, recurringMasterId, occurrenceIndex, null);

        public static Appointment BindToOccurrence(ExchangeService service, ItemId recurringMasterId, int occurrenceIndex, PropertySet propertySet)
        {
            return Bind(service, new ItemId($"{recurringMasterId.UniqueId}#{occurrenceIndex}"));
        }

        public void Save(SendInvitationsMode sendInvitationsMode) => Save();
        public void Save(FolderId destinationFolderId, SendInvitationsMode sendInvitationsMode) => Save(destinationFolderId);
        public void Save(WellKnownFolderName destinationFolderName, SendInvitationsMode sendInvitationsMode) => Save(destinationFolderName);
        public void Update(ConflictResolutionMode conflictResolutionMode, SendInvitationsOrCancellationsMode sendInvitationsOrCancellationsMode) => Update(conflictResolutionMode);
        public void Delete(DeleteMode deleteMode, SendCancellationsMode sendCancellationsMode) => Delete(deleteMode);

        internal Appointment MakeOccurrence(int index, DateTime start)
        {
            var occurrence = new Appointment(Service)
            {
                id = new ItemId($"{Id.UniqueId}#{index}"), parentFolderId = ParentFolderId, Subject = Subject, Body = Body,
                Start = start, End = start + Duration, IsAllDayEvent = IsAllDayEvent, Location = Location, Importance = Importance,
                Sensitivity = Sensitivity, LegacyFreeBusyStatus = LegacyFreeBusyStatus, IsReminderSet = IsReminderSet,
                ReminderMinutesBeforeStart = ReminderMinutesBeforeStart, appointmentType = AppointmentType.Occurrence,
                originalStart = start, MasterId = Id.UniqueId, dateTimeCreated = DateTimeCreated, lastModifiedTime = LastModifiedTime
            };
            occurrence.ExtendedProperties.CopyFrom(ExtendedProperties);
            return occurrence;
        }

        internal override void OnSaving(Mailbox m)
        {
            if (MasterId != null)
            {
                appointmentType = AppointmentType.Exception;
                var master = (Appointment)m.Item(MasterId);
                master.modifiedOccurrences = master.ModifiedOccurrences ?? new OccurrenceInfoCollection();
                master.ModifiedOccurrences.Replace(new OccurrenceInfo(Id, Start, End, OriginalStart.Value));
                master.lastModifiedTime = LastModifiedTime;
                master.Summarize(m);
                m.Log(EventType.Modified, master);
                return;
            }
            appointmentType = Recurrence == null ? AppointmentType.Single : AppointmentType.RecurringMaster;
            if (Recurrence != null)
                Summarize(m);
        }

        private void Summarize(Mailbox m)
        {
            var occurrences = m.Occurrences(this);
            firstOccurrence = occurrences.Select(o => new OccurrenceInfo(o.Id, o.Start, o.End, o.OriginalStart.Value)).FirstOrDefault();
            lastOccurrence = occurrences.Select(o => new OccurrenceInfo(o.Id, o.Start, o.End, o.OriginalStart.Value)).LastOrDefault();
        }

        /// <summary>A first change of an occurrence makes it an exception of its series.</summary>
        internal override void OnUpdatingOccurrence(Mailbox m)
        {
            if (MasterId == null) base.OnUpdatingOccurrence(m);
            m.Items.Add(this);
        }

        internal override void OnDeletingOccurrence(Mailbox m)
        {
            if (MasterId == null) base.OnDeletingOccurrence(m);
            var master = (Appointment)m.Item(MasterId);
            m.Items.RemoveAll(i => i.Id.UniqueId == Id.UniqueId);
            master.ModifiedOccurrences?.Remove(Id);
            if (master.ModifiedOccurrences?.Count == 0) master.modifiedOccurrences = null;
            master.deletedOccurrences = master.DeletedOccurrences ?? new DeletedOccurrenceInfoCollection();
            master.DeletedOccurrences.Add(new DeletedOccurrenceInfo(OriginalStart.Value));
            master.lastModifiedTime = DateTime.Now;
            master.Summarize(m);
            m.Log(EventType.Modified, master);
        }
    }

    [Serializable]
    public class OccurrenceInfo
    {
        internal OccurrenceInfo(ItemId itemId, DateTime start, DateTime end, DateTime originalStart) { ItemId = itemId; Start = start; End = end; OriginalStart = originalStart; }
        public ItemId ItemId { get; }
        public DateTime Start { get; }
        public DateTime End { get; }
        public DateTime OriginalStart { get; }
    }

    [Serializable]
    public class OccurrenceInfoCollection : IEnumerable<OccurrenceInfo>
    {
        private readonly List<OccurrenceInfo> items = new List<OccurrenceInfo>();
        public int Count => items.Count;
        public OccurrenceInfo this[int index] => items[index];
        internal void Replace(OccurrenceInfo info) { Remove(info.ItemId); items.Add(info); items.Sort((a, b) => a.OriginalStart.CompareTo(b.OriginalStart)); }
        internal void Remove(ItemId id) => items.RemoveAll(i => i.ItemId.Equals(id));
        public IEnumerator<OccurrenceInfo> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    [Serializable]
    public class DeletedOccurrenceInfo
    {
        internal DeletedOccurrenceInfo(DateTime originalStart) { OriginalStart = originalStart; }
        public DateTime OriginalStart { get; }
    }

    [Serializable]
    public class DeletedOccurrenceInfoCollection : IEnumerable<DeletedOccurrenceInfo>
    {
        private readonly List<DeletedOccurrenceInfo> items = new List<DeletedOccurrenceInfo>();
        public int Count => items.Count;
        public DeletedOccurrenceInfo this[int index] => items[index];
        internal void Add(DeletedOccurrenceInfo info) => items.Add(info);
        public IEnumerator<DeletedOccurrenceInfo> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    [Serializable]
    public class DayOfTheWeekCollection : IEnumerable<DayOfTheWeek>
    {
        private readonly List<DayOfTheWeek> items = new List<DayOfTheWeek>();
        public int Count => items.Count;
        public DayOfTheWeek this[int index] => items[index];
        public void Add(DayOfTheWeek dayOfTheWeek) { if (!items.Contains(dayOfTheWeek)) items.Add(dayOfTheWeek); }
        public void AddRange(IEnumerable<DayOfTheWeek> daysOfTheWeek) { foreach (var d in daysOfTheWeek) Add(d); }
        public bool Remove(DayOfTheWeek dayOfTheWeek) => items.Remove(dayOfTheWeek);
        public void Clear() => items.Clear();
        public IEnumerator<DayOfTheWeek> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>When a series repeats; the nested patterns work out the days it falls on.</summary>
    [Serializable]
    public abstract class Recurrence
    {
        private const int OpenEndedYears = 5;

        protected Recurrence() { }
        protected Recurrence(DateTime startDate) { StartDate = startDate; }

        public DateTime StartDate { get; set; }
        public DateTime? EndDate { get; set; }
        public int? NumberOfOccurrences { get; set; }
        public bool HasEnd => EndDate.HasValue || NumberOfOccurrences.HasValue;
        public void NeverEnds() { EndDate = null; NumberOfOccurrences = null; }

        /// <summary>The days the pattern falls on, from StartDate on, in order.</summary>
        protected abstract IEnumerable<DateTime> Days();

        /// <summary>The starts of the occurrences, at the time of day of the series' first start; an open series is cut off after some years.</summary>
        internal IEnumerable<DateTime> Starts(DateTime firstStart)
        {
            int count = 0;
            var horizon = StartDate.AddYears(OpenEndedYears);
            foreach (var day in Days())
            {
                if (NumberOfOccurrences.HasValue && count >= NumberOfOccurrences.Value) yield break;
                if (EndDate.HasValue && day.Date > EndDate.Value.Date) yield break;
                if (!HasEnd && day > horizon) yield break;
                count++;
                yield return day.Date + firstStart.TimeOfDay;
            }
        }

        internal static bool Falls(DateTime day, DayOfTheWeek dayOfTheWeek)
        {
            switch (dayOfTheWeek)
            {
                case DayOfTheWeek.Day: return true;
                case DayOfTheWeek.Weekday: return day.DayOfWeek != DayOfWeek.Saturday && day.DayOfWeek != DayOfWeek.Sunday;
                case DayOfTheWeek.WeekendDay: return day.DayOfWeek == DayOfWeek.Saturday || day.DayOfWeek == DayOfWeek.Sunday;
                default: return (int)day.DayOfWeek == (int)dayOfTheWeek;
            }
        }

        /// <summary>The first, second, ... or last day of a month that falls on the given day of the week.</summary>
        internal static DateTime Nth(int year, int month, DayOfTheWeek dayOfTheWeek, DayOfTheWeekIndex index)
        {
            var days = Enumerable.Range(1, DateTime.DaysInMonth(year, month)).Select(d => new DateTime(year, month, d)).Where(d => Falls(d, dayOfTheWeek)).ToList();
            return index == DayOfTheWeekIndex.Last ? days.Last() : days[Math.Min((int)index, days.Count - 1)];
        }

        internal static DateTime DayOfMonth(int year, int month, int day) => new DateTime(year, month, Math.Min(day, DateTime.DaysInMonth(year, month)));

        [Serializable]
        public abstract class IntervalPattern : Recurrence
        {
            protected IntervalPattern() { }
            protected IntervalPattern(DateTime startDate, int interval) : base(startDate) { Interval = interval; }
            public int Interval { get; set; } = 1;
        }

        [Serializable]
        public sealed class DailyPattern : IntervalPattern
        {
            public DailyPattern() { }
            public DailyPattern(DateTime startDate, int interval) : base(startDate, interval) { }
            protected override IEnumerable<DateTime> Days()
            {
                for (var day = StartDate.Date; ; day = day.AddDays(Interval)) yield return day;
            }
        }

        [Serializable]
        public sealed class WeeklyPattern : IntervalPattern
        {
            public WeeklyPattern() { }
            public WeeklyPattern(DateTime startDate, int interval, params DayOfTheWeek[] daysOfTheWeek) : base(startDate, interval) { DaysOfTheWeek.AddRange(daysOfTheWeek); }
            public DayOfTheWeekCollection DaysOfTheWeek { get; } = new DayOfTheWeekCollection();
            public DayOfWeek FirstDayOfWeek { get; set; } = DayOfWeek.Sunday;
            protected override IEnumerable<DateTime> Days()
            {
                var week = StartDate.Date.AddDays(-(((int)StartDate.DayOfWeek - (int)FirstDayOfWeek + 7) % 7));
                for (; ; week = week.AddDays(7 * Interval))
                    for (int i = 0; i < 7; i++)
                    {
                        var day = week.AddDays(i);
                        if (day >= StartDate.Date && DaysOfTheWeek.Any(d => Falls(day, d))) yield return day;
                    }
            }
        }

        [Serializable]
        public sealed class MonthlyPattern : IntervalPattern
        {
            public MonthlyPattern() { }
            public MonthlyPattern(DateTime startDate, int interval, int dayOfMonth) : base(startDate, interval) { DayOfMonth = dayOfMonth; }
            public int DayOfMonth { get; set; }
            protected override IEnumerable<DateTime> Days()
            {
                for (var month = new DateTime(StartDate.Year, StartDate.Month, 1); ; month = month.AddMonths(Interval))
                {
                    var day = Recurrence.DayOfMonth(month.Year, month.Month, DayOfMonth);
                    if (day >= StartDate.Date) yield return day;
                }
            }
        }

        [Serializable]
        public sealed class RelativeMonthlyPattern : IntervalPattern
        {
            public RelativeMonthlyPattern() { }
            public RelativeMonthlyPattern(DateTime startDate, int interval, DayOfTheWeek dayOfTheWeek, DayOfTheWeekIndex dayOfTheWeekIndex) : base(startDate, interval) { DayOfTheWeek = dayOfTheWeek; DayOfTheWeekIndex = dayOfTheWeekIndex; }
            public DayOfTheWeek DayOfTheWeek { get; set; }
            public DayOfTheWeekIndex DayOfTheWeekIndex { get; set; }
            protected override IEnumerable<DateTime> Days()
            {
                for (var month = new DateTime(StartDate.Year, StartDate.Month, 1); ; month = month.AddMonths(Interval))
                {
                    var day = Nth(month.Year, month.Month, DayOfTheWeek, DayOfTheWeekIndex);
                    if (day >= StartDate.Date) yield return day;
                }
            }
        }

        [Serializable]
        public sealed class YearlyPattern : Recurrence
        {
            public YearlyPattern() { }
            public YearlyPattern(DateTime startDate, Month month, int dayOfMonth) : base(startDate) { Month = month; DayOfMonth = dayOfMonth; }
            public Month Month { get; set; }
            public int DayOfMonth { get; set; }
            protected override IEnumerable<DateTime> Days()
            {
                for (int year = StartDate.Year; ; year++)
                {
                    var day = Recurrence.DayOfMonth(year, (int)Month, DayOfMonth);
                    if (day >= StartDate.Date) yield return day;
                }
            }
        }

        [Serializable]
        public sealed class RelativeYearlyPattern : Recurrence
        {
            public RelativeYearlyPattern() { }
            public RelativeYearlyPattern(DateTime startDate, Month month, DayOfTheWeek dayOfTheWeek, DayOfTheWeekIndex dayOfTheWeekIndex) : base(startDate) { Month = month; DayOfTheWeek = dayOfTheWeek; DayOfTheWeekIndex = dayOfTheWeekIndex; }
            public Month Month { get; set; }
            public DayOfTheWeek DayOfTheWeek { get; set; }
            public DayOfTheWeekIndex DayOfTheWeekIndex { get; set; }
            protected override IEnumerable<DateTime> Days()
            {
                for (int year = StartDate.Year; ; year++)
                {
                    var day = Nth(year, (int)Month, DayOfTheWeek, DayOfTheWeekIndex);
                    if (day >= StartDate.Date) yield return day;
                }
            }
        }
    }
}
