/*
 * Stores GFT-return columns for one TaxReturn, sharing its key, with optional taxpayer and spouse
 * references to Person.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models
{
    [Table("GFTTaxReturn")]
    public class GFTTaxReturn
    {
        [Key]
        [ForeignKey("TaxReturn")]
        public Guid TaxReturnID { get; set; }

        /// <summary>
        /// TaxPayerID and SpouseID hold PersonID values; Person keeps separate
        /// TaxPayerGFTTaxReturns and SpouseGFTTaxReturns collections for the two roles.
        /// </summary>
        public Nullable<long> TaxPayerID { get; set; }
        public Nullable<long> SpouseID { get; set; }
        public string CustomFilter { get; set; }
        public Nullable<bool> IsGiftSplitted { get; set; }
        public string TaxPayerCitizenship { get; set; }
        public string SpouseCitizenship { get; set; }
        public Nullable<DateTime> DateChange { get; set; }

        public virtual Person Spouse { get; set; }
        public virtual Person TaxPayer { get; set; }
        public virtual TaxReturn TaxReturn { get; set; }
    }
}
