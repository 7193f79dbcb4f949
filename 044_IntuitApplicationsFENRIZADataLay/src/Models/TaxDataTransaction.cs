/*
 * Stores one amount for one tax data item on one tax return; a return can hold many rows.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.SqlTypes;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models
{
    [Table("TaxDataTransaction")]
    public class TaxDataTransaction
    {
        [Key]
        public long TaxDataTID { get; set; }
        public Guid TaxReturnID { get; set; }
        public long TaxDataID { get; set; }
        /// <summary>
        /// The column type is set to real and the value is a double, so amounts are binary floating
        /// point: 0.1 is not held exactly, and sums of cents can drift.
        /// </summary>
        [Column(TypeName = "real")]
        public Nullable<Double> Amount { get; set; }

        public virtual TaxDataLookup TaxDataLookup { get; set; }
        public virtual TaxReturn TaxReturn { get; set; }
    }
}
