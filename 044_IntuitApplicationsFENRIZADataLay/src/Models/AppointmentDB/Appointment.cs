/*
 * Maps one row of the Appointments table: the preparer, the client, the tax module and whether the
 * appointment recurs. Its time, place and length sit in a one-to-one AppointmentDetail.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models.AppointmentDB
{
    [Table("Appointments")]
    public class Appointment
    {
        [Key]
        public Int32 AppointmentID { get; set; }

        [Required]
        public Int32 PreparerID { get; set; }

        public String ClientID { get; set; }

        public String ClientName { get; set; }

        public String ClientPhone { get; set; }

        [Required]
        public Int32 TaxModule { get; set; }

        [Required]
        public Boolean IsClientInDB { get; set; }

        [Required]
        public Boolean IsRecurring { get; set; }

        public Int32 RecurringDetailID { get; set; }

        /// <summary>
        /// The detail shares this appointment's key, so AppointmentID 42 pairs with
        /// AppointmentDetailID 42.
        /// </summary>
        public virtual AppointmentDetail AppointmentDetail { get; set; }
    }
}
