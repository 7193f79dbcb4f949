/*
 * Expands availability series into AvailabilityTime occurrences, either for many series within an
 * interval or as a stream for one series from a start date.
 */
using cytelor.Data;
using NodaTime;
using System.Collections.Generic;

namespace cytelor.Business
{
    public interface IAvailabilityHandler
    {
        IEnumerable<AvailabilityTime> GetOccurrences(IEnumerable<IAvailability> source, Interval interval);

        IEnumerable<AvailabilityTime> GetOccurrenceStream(IAvailability series, LocalDate start);
    }
}
