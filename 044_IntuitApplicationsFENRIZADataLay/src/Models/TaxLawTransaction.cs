/*
 * Stores one tax-law entry for a return in the TaxLawTransaction table. It links a TaxReturn, by
 * its Guid key, to a TaxLawLookup and adds an optional amount and impact flag.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;


namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models
{

    [Table("TaxLawTransaction")]
    public class TaxLawTransaction
    {

        [Key]
        public Int64 TaxLawTID { get; set; }

        public Guid TaxReturnID { get; set; }

        public Int64 TaxLawID { get; set; }

        /// <summary>
        /// Mapped to the real column type, a floating-point value, where null means no amount is
        /// stored.
        /// </summary>
        [Column(TypeName = "real")]
        public Double? Amount { get; set; }

        public bool? IsImpacted { get; set; }

        public virtual TaxLawLookup TaxLawLookup { get; set; }

        public virtual TaxReturn TaxReturn { get; set; }

    }

}
