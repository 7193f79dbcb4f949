/*
 * Expands staff availability series into concrete occurrences within a time window. Each
 * StaffAvailability is wrapped in an adapter for AvailabilityHandler. Each occurrence the handler
 * returns is mapped back into an AvailabilityOccurrence that carries the original objects.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using LinqLayer;
using cytelor.Business;
using cytelor.Proxy.Adapter;
using NodaTime;

namespace cytelor
{
    public class AvailabilityEngine : IAvailabilityEngine
    {
        private readonly AvailabilityHandler handler;

        public AvailabilityEngine()
        {
            handler = new AvailabilityHandler();
        }

        public IEnumerable<AvailabilityOccurrence> GetOccurrences(IEnumerable<StaffAvailability> source, DateTime start, DateTime end)
        {
            // The int cast cuts Duration to whole minutes, so 90.5 minutes becomes 90. The casts
            // back to the adapter types require the handler to return the same adapter objects it
            // was given, and a null exception stays null.
            return handler.GetOccurrences(source.Select(x => new StaffAvailabilityAdapter(x)), new NodaTime.Interval(start.ToInstant(), end.ToInstant())).Select(x => new AvailabilityOccurrence() { Duration = (int)x.Duration.ToTimeSpan().TotalMinutes, Start = x.Start.ToLocalTime(), Series = ((StaffAvailabilityAdapter)x.Series).UnderlyingObject, Exception = x.Exception != null ? ((StaffAvailabilityExceptionAdapter)x.Exception).UnderlyingObject : null });
        }
    }
    public class AvailabilityOccurrence
    {
        public DateTime Start { get; set; }
        public int Duration { get; set; }
        public StaffAvailability Series { get; set; }
        public StaffAvailabilityException Exception { get; set; }
    }
}
