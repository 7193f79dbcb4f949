/*
 * Records one exception to a recurring series: the original date of the occurrence, whether it was
 * deleted, and optionally the Exchange appointment linked to it.
 */
using System;
using Microsoft.Exchange.WebServices.Data;

namespace AlroLor.Module.Data_Classes
{
    public class EWSRecurrenceException
    {
        public EWSRecurrenceException(DateTime originalDate, bool isDeleted, Appointment appointment)
        {
            OriginalDate = originalDate;
            IsDeleted = isDeleted;
            Appointment = appointment;
        }

        /// <summary>
        /// Leaves Appointment null, so callers reading it must allow for that.
        /// </summary>
        public EWSRecurrenceException(DateTime originalDate, bool isDeleted)
        {
            OriginalDate = originalDate;
            IsDeleted = isDeleted;
        }

        public DateTime OriginalDate { get; set; }
        public bool IsDeleted { get; set; }
        public Appointment Appointment { get; set; }
    }
}
