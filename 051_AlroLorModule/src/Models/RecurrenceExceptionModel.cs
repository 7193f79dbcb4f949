/*
 * Records one exception to a recurring appointment: the date of the occurrence it replaces, plus
 * either the replacing AppointmentModel or, for a deleted occurrence, none.
 */
using System;

namespace AlroLor.Module.Models
{
    public class RecurrenceExceptionModel
    {
        public AppointmentModel Event { get; private set; }
        public DateTime OriginalDate { get; private set; }
        /// <summary>
        /// Event can be null only through the date-only constructor, so that constructor alone
        /// marks a deletion.
        /// </summary>
        public bool IsDeleted => Event == null;

        public RecurrenceExceptionModel(AppointmentModel modifiedEvent, DateTime originalDate)
        {
            if (modifiedEvent == null)
            {
                throw new ArgumentNullException("movedEvent");
            }

            Event = modifiedEvent;
            OriginalDate = originalDate;
        }

        public RecurrenceExceptionModel(DateTime originalDate)
        {
            OriginalDate = originalDate;
        }
    }
}
