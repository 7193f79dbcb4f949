/*
 * Describes a change to one occurrence of an availability series. It is identified by
 * OriginalDate, and AvailabilityID links it to IAvailability.Id.
 */
using NodaTime;

namespace cytelor.Data
{
    public interface IAvailabilityException
    {
        int Id { get; }

        LocalDate OriginalDate { get; set; }

        LocalDate? OccurrenceDate { get; set; }

        LocalTime? StartTime { get; set; }

        Duration? Duration { get; set; }

        bool IsDeleted { get; set; }

        int AvailabilityID { get; set; }
    }
}
