/*
 * Holds the type, start time, location, length and contact of one appointment in the
 * AppointmentDetails table, with one row per Appointment.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models.AppointmentDB
{
    [Table("AppointmentDetails")]
    public class AppointmentDetail
    {
        /// <summary>
        /// The key doubles as the foreign key to Appointment, which makes this the dependent side
        /// of a one-to-one link. A detail must carry the ID of an existing Appointment.
        /// </summary>
        [Key]
        [ForeignKey("Appointment")]
        public Int32 AppointmentDetailID { get; set; }

        [Required]
        public Int32 AppointmentType { get; set; }

        [Required]
        public DateTime AppointmentDateTime { get; set; }

        public String AppointmentLocation { get; set; }

        [Required]
        public Int32 AppointmentDuration { get; set; }

        public String AppointmentContact { get; set; }

        public String Comment { get; set; }

        public virtual Appointment Appointment { get; set; }
    }
}
