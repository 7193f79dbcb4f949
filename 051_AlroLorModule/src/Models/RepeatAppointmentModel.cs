/*
 * Presents a recurring appointment series as one editable object over the AppointmentModel events
 * its RecurrenceModel supplies. A field read takes the value most events share, and a write
 * changes only the events that still hold that shared value, so events edited on their own keep
 * their value. Fields are reached through getters and setters compiled from lambda expressions and
 * cached per member chain. Freeze takes a snapshot of the event-backed fields, and later reads
 * come from it. Duration and Start read the recurrence pattern instead of the events.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Linq.Expressions;
using LinqLayer;

namespace AlroLor.Module.Models
{
    public class RepeatAppointmentModel
    {

        private readonly RecurrenceModel _recurrenceModel;
        private readonly List<AppointmentModel> _events;
        private readonly PropertyAccessor _accessor;
        /// <summary>
        /// False until Freeze finishes. While _freezer exists and this is still false, reads are
        /// recorded into the snapshot.
        /// </summary>
        private bool _frozen = false;
        /// <summary>
        /// Null until Freeze. Keyed by mapping instance: PropertyMapping overrides only
        /// GetHashCode, so lookups match because the accessor hands back the same cached instance
        /// for the same member chain.
        /// </summary>
        private Dictionary<IPropertyMapping, object> _freezer;

        public bool Cancelled
        {
            get { return Get<bool>(x => x.Cancelled); }
            set { Set<bool>(x => x.Cancelled, value); }
        }

        public bool Completed
        {
            get { return Get<bool>(x => x.Completed); }
            set { Set<bool>(x => x.Completed, value); }
        }

        public bool Confirmed
        {
            get { return Get<bool>(x => x.Confirmed); }
            set { Set<bool>(x => x.Confirmed, value); }
        }

        public string Contact
        {
            // Read-only: nothing writes CompanyName back to the events.
            get { return Get<string>(x => x.CompanyName); }
        }

        public int ContactID
        {
            get { return Get<int>(x => x.ContactID); }
            set { Set<int>(x => x.ContactID, value); }
        }

        public string DisplayAs
        {
            get { return Get<string>(x => x.DisplayAs); }
            set { Set<string>(x => x.DisplayAs, value); }
        }

        public int Duration
        {
            get { return _recurrenceModel.Duration; }
            // The master here is the pattern's duration, not the most common event value, so only
            // events whose Duration equals it are changed.
            set { Set<int>(x => x.Duration, value, _recurrenceModel.Duration); }
        }

        public int EmployeeID
        {
            get { return Get<int>(x => x.EmployeeID); }
            set { Set<int>(x => x.EmployeeID, value); }
        }

        public bool IsAllDay
        {
            get { return Get<bool>(x => x.IsAllDay); }
            set { Set<bool>(x => x.IsAllDay, value); }
        }

        public string Location
        {
            get { return Get<string>(x => x.LocationDescription); }
            set { Set<string>(x => x.LocationDescription, value); }
        }

        public int LocationID
        {
            // A null most-common Location reads as 0. A write passes the int through, so setting 0
            // stores 0, not null.
            get { return Get<int?>(x => x.Location) ?? 0; }
            set { Set<int?>(x => x.Location, value); }
        }

        public DateTime ModifiedAt
        {
            // The latest modification among all events; Max throws on an empty event list.
            get { return _events.Max(x => x.ModifiedDate); }
        }

        public string Notes
        {
            get { return Get<string>(x => x.Notes); }
            set { Set<string>(x => x.Notes, value); }
        }

        public bool PopupOn
        {
            get { return Get<bool>(x => x.Popup); }
            set { Set<bool>(x => x.Popup, value); }
        }

        public int Priority
        {
            get { return Get<int>(x => x.Priority); }
            set { Set<int>(x => x.Priority, value); }
        }

        public int ReminderMinutes
        {
            get { return Get<int>(x => x.ReminderMinutes); }
            set { Set<int>(x => x.ReminderMinutes, value); }
        }

        public int RepeatID
        {
            get { return Get<int>(x => x.ScheduleRepeatID); }
            set { Set<int>(x => x.ScheduleRepeatID, value); }
        }

        public int SchedultTypeID
        {
            get { return Get<int>(x => x.ScheduleTypeID); }
            set { Set<int>(x => x.ScheduleTypeID, value); }
        }

        public DateTime Start
        {
            get { return _recurrenceModel.PatternStart.Time(_recurrenceModel.TimeOfDay); }
            // Events whose ScheduleBegin matches the pattern's current start get the new value;
            // the others keep their begin.
            set { Set<DateTime>(x => x.ScheduleBegin, value, _recurrenceModel.PatternStart.Time(_recurrenceModel.TimeOfDay)); }
        }
        /// <summary>
        /// For example, RepeatID 42 gives "OTRpeatApt-42".
        /// </summary>
        public string OTLinkID { get { return string.Format("{0}{1}", "OTRpeatApt-", RepeatID); } }
        public RepeatAppointmentModel(RecurrenceModel recurrenceModel)
        {
            _recurrenceModel = recurrenceModel;
            // The events are fetched once here; every later read and write works on this list.
            _events = recurrenceModel.GetEvents();
            _accessor = new PropertyAccessor();
        }

        /// <summary>
        /// Reading each public property runs its Get, which stores the value because _freezer now
        /// exists and _frozen is still false. Properties that bypass Get, such as Duration, Start,
        /// ModifiedAt and OTReminderMinutes, are read but not stored. Writes made after this do not
        /// update the snapshot.
        /// </summary>
        public void Freeze()
        {
            _freezer = new Dictionary<IPropertyMapping, object>();
            var properties = GetType().GetProperties(BindingFlags.Public | BindingFlags.Instance);
            foreach (var property in properties)
            {
                property.GetValue(this, null);
            }
            // Set only after the loop; set earlier, the reads above would throw instead of storing
            // their values.
            _frozen = true;
        }

        private T Get<T>(Expression<Func<AppointmentModel, T>> property)
        {
            var memoize = false;
            var accessor = _accessor.Map<AppointmentModel, T>(property);

            if (_freezer != null)
            {
                if (_freezer.ContainsKey(accessor))
                {
                    return (T)_freezer[accessor];
                }
                else if (_frozen)
                {
                    throw new InvalidOperationException("Cannot read property because it was not included in the freeze.");
                }
                else
                {
                    memoize = true;
                }
            }

            // The most common value wins. Events are grouped by the field value, the groups are
            // ordered by size and the largest group's key is taken. Ties go to the value seen
            // first, since GroupBy keeps first-seen order and OrderByDescending is stable: values
            // a, b, b, a give a. With no events the result is default(T).
            var value = _events.GroupBy(x => accessor.Get(x)).OrderByDescending(x => x.Count()).Select(x => x.Key).FirstOrDefault();

            if (memoize)
            {
                _freezer.Add(accessor, value);
            }

            return value;

        }

        private void Set<T>(Expression<Func<AppointmentModel, T>> property, T value)
        {
            // Writes nothing when the new value already equals the master value.
            var master = Get(property);
            if (!Equal(value, master))
            {
                Set(property, value, master);
            }
        }

        private void Set<T>(Expression<Func<AppointmentModel, T>> property, T value, T master)
        {

            // Only events equal to the master change. With Notes a, a, b and master a, setting c
            // gives c, c, b.
            foreach (var x in _events.Where(x => Equal(master, _accessor.Map(property).Get(x))))
            {
                _accessor.Map(property).Set(x, value);
            }
        }

        private bool Equal<T>(T a, T b)
        {
            // A null-safe comparison: two nulls match, and a null never matches a value.
            return (a == null && b == null) || (a != null && a.Equals(b));
        }

        #region Helper Stuff

        /// <summary>
        /// Builds and caches one mapping per member chain, keyed by its hash, under a lock so
        /// concurrent callers get the same instance.
        /// </summary>
        private class PropertyAccessor
        {
            private readonly Dictionary<Int32, IPropertyMapping> Cache;
            private readonly Object Lock;

            public PropertyAccessor()
            {
                Cache = new Dictionary<Int32, IPropertyMapping>();
                Lock = new Object();
            }

            public PropertyMapping<TEntity, T> Map<TEntity, T>(Expression<Func<TEntity, T>> expression)
            {
                lock (Lock)
                {
                    var hash = PropertyMapping<TEntity, T>.GetHashCode(expression);
                    if (!Cache.ContainsKey(hash))
                    {
                        Cache.Add(hash, new PropertyMapping<TEntity, T>(expression, hash));
                    }
                    return (PropertyMapping<TEntity, T>)Cache[hash];
                }
            }

            /// <summary>
            /// Returns null when no mapping with this hash has been built yet.
            /// </summary>
            public IPropertyMapping Map(Int32 hash)
            {
                lock (Lock)
                {
                    if (Cache.ContainsKey(hash))
                    {
                        return Cache[hash];
                    }
                    return null;
                }
            }
        }

        private class PropertyMapping<TEntity, T> : IPropertyMapping
        {
            private readonly Int32 hash;
            public PropertyInfo Member { get; private set; }
            public Func<TEntity, T> Get { get; private set; }
            public Action<TEntity, T> Set { get; private set; }
            public Boolean IsReadOnly
            {
                get { return Set == null; }
            }

            Func<Object, Object> IPropertyMapping.Get
            {
                get
                {
                    return entity => Get((TEntity)entity);
                }
            }

            Action<Object, Object> IPropertyMapping.Set
            {
                get
                {
                    return (entity, value) => Set((TEntity)entity, (T)value);
                }
            }

            public PropertyMapping(Expression<Func<TEntity, T>> expression)
                : this(expression, GetHashCode(expression))
            { }

            /// <summary>
            /// Rebinds the lambda's member chain onto a fresh parameter and compiles a getter from
            /// it. A setter is compiled only when the last property is writable; otherwise
            /// IsReadOnly is true. The lambda body must be a property access, or the casts below
            /// throw.
            /// </summary>
            public PropertyMapping(Expression<Func<TEntity, T>> expression, Int32 hash)
            {
                this.hash = hash;

                var value = Expression.Parameter(typeof(T));
                var param = Expression.Parameter(typeof(TEntity));
                var member = ReplaceMemberSource(((MemberExpression)expression.Body), param);
                this.Member = (PropertyInfo)member.Member;

                this.Get = Expression.Lambda<Func<TEntity, T>>(member, param).Compile();
                if (this.Member.CanWrite)
                {
                    this.Set = Expression.Lambda<Action<TEntity, T>>(Expression.Assign(Expression.Property(member.Expression, this.Member.GetSetMethod()), value), param, value).Compile();
                }
            }

            public override Int32 GetHashCode()
            {
                return hash;
            }

            /// <summary>
            /// Folds each member of the chain into the hash, outermost first, starting from 17 with
            /// a factor of 31: x =&gt; x.A.B takes B, then A. The lambda parameter is left out, so
            /// the same chain written in different lambdas maps to one cached instance.
            /// </summary>
            public static Int32 GetHashCode(Expression<Func<TEntity, T>> expression)
            {
                var member = (MemberExpression)expression.Body;
                var hash = 17;
                do
                {
                    hash = (hash * 31) + member.Member.GetHashCode();
                    member = member.Expression as MemberExpression;
                }
                while (member != null);
                return hash;
            }

            private MemberExpression ReplaceMemberSource(MemberExpression member, Expression source)
            {
                // Recurses to the innermost member and swaps its source for the given parameter,
                // rebuilding x.A.B as p.A.B.
                return Expression.MakeMemberAccess(member.Expression is MemberExpression
                    ? ReplaceMemberSource((MemberExpression)member.Expression, source)
                    : source, member.Member);
            }
        }

        /// <summary>
        /// An untyped view of a mapping, so mappings of different T can share one cache and one
        /// snapshot.
        /// </summary>
        private interface IPropertyMapping
        {
            PropertyInfo Member { get; }
            Func<Object, Object> Get { get; }
            Action<Object, Object> Set { get; }
            Boolean IsReadOnly { get; }
        }

        #endregion
    
        public int ID => RepeatID;
        /// <summary>
        /// A plain stored value, never read from or written to the events.
        /// </summary>
        public int? OTReminderMinutes { get; set; }
}
}
