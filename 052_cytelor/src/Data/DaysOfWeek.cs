/*
 * Days of the week as bit flags, so several days combine in one value, for example Monday |
 * Wednesday = 0x0A. IAvailability.DayOfWeekMask has this type.
 */
using System;

namespace cytelor.Data
{
    [Flags]
    public enum DaysOfWeek
    {
        Sunday = 0x01,
        Monday = 0x02,
        Tuesday = 0x04,
        Wednesday = 0x08,
        Thursday = 0x10,
        Friday = 0x20,
        Saturday = 0x40
    }
}
