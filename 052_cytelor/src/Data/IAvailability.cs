using NodaTime;
using System;
using System.Collections.Generic;

namespace cytelor.Data
{
    /// <summary>
    /// A repeating availability rule for one employee. Exceptions override or delete single
    /// occurrences.
    /// </summary>
    public interface IAvailability
    {
        int Id { get; }

        /// <summary>
        /// The day on the month that the availability repeats
        /// </summary>
        int DayOfMonth { get; set; }

        /// <summary>
        /// The days that the availability repeats
        /// </summary>
        DaysOfWeek DayOfWeekMask { get; set; }

        /// <summary>
        /// Length of the availability
        /// </summary>
        Duration Duration { get; set; }

        /// <summary>
        /// Employee the availability belongs to
        /// </summary>
        int EmployeeID { get; set; }

        /// <summary>
        /// Which occurrence of the repeating event
        /// </summary>
        int Instance { get; set; }

        /// <summary>
        /// The repeat step between occurrences.
        /// </summary>
        int Interval { get; set; }

        /// <summary>
        /// The month this event repeats on
        /// </summary>
        int MonthOfYear { get; set; }

        /// <summary>
        /// When null, the pattern has no end date.
        /// </summary>
        LocalDate? PatternEndDate { get; set; }

        LocalDate PatternStartDate { get; set; }

        /// <summary>
        /// The type of availability
        /// </summary>
        RecurrenceType RecurrenceType { get; set; }

        /// <summary>
        /// Time the available starts
        /// </summary>
        LocalTime StartTime { get; set; }

        /// <summary>
        /// These two values are read-only DateTime views, separate from the NodaTime fields.
        /// </summary>
        DateTime StartDate { get; }

        DateTime ActualStartTime { get; }

        /// <summary>
        /// Availability exceptions
        /// </summary>
        ICollection<IAvailabilityException> Exceptions { get; }
    }
}
