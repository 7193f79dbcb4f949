/*
 * Describes a recurrence rule in the RecurringDetails table, made of a start and end time plus the
 * Occurs, Switch and repeat fields, and collects the Appointment rows that follow it.
 */
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Enums;

using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models.AppointmentDB
{
    [Table("RecurringDetails")]
    public class RecurringDetail
    {
        public RecurringDetail()
        {
            // Starts with an empty set so appointments can be added to a new rule without a null
            // check.
            Appointment = new HashSet<Appointment>();
        }

        [Key]
        public Int32 RecurringDetailID { get; set; }

        [Required]
        public DateTime StartTime { get; set; }

        [Required]
        public DateTime EndTime { get; set; }

        [Required]
        public AppointmentEnums.Occurs Occurs { get; set; }

        [Required]
        public Int32 Switch { get; set; }

        public Int32 EveryX { get; set; }

        public Int32 DayOf { get; set; }

        public Int32 EveryOccur { get; set; }

        /// <summary>
        /// This collection is not virtual, so EF does not lazy-load it. It fills only when loaded
        /// eagerly or explicitly.
        /// </summary>
        public ICollection<Appointment> Appointment { get; set; }
    }
}
