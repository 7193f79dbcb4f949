/*
 * Records one status, with an optional value and date, for one tax return; a return can hold many
 * rows.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models
{
    [Table("StatusTransaction")]
    public class StatusTransaction
    {
        [Key]
        public long StatusTID { get; set; }
        public Guid TaxReturnID { get; set; }
        public long StatusID { get; set; }
        /// <summary>
        /// StatusValueID and StatusID are separate columns, so the model does not require the
        /// chosen value to belong to the same status.
        /// </summary>
        public Nullable<long> StatusValueID { get; set; }
        public Nullable<DateTime> StatusDate { get; set; }

        public virtual StatusLookup StatusLookup { get; set; }
        public virtual StatusValueLookup StatusValueLookup { get; set; }
        public virtual TaxReturn TaxReturn { get; set; }
    }
}
