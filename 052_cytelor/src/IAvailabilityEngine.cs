/*
 * Declares expansion of staff availability into occurrences between a start and end DateTime.
 */
using System.Collections.Generic;
using LinqLayer;
using System;

namespace cytelor
{
    public interface IAvailabilityEngine
    {
        IEnumerable<AvailabilityOccurrence> GetOccurrences(IEnumerable<StaffAvailability> source, DateTime start, DateTime end);
    }

}
