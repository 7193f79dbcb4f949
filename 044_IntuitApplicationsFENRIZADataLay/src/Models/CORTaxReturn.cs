/*
 * Stores COR-return columns in their own table, one row per TaxReturn, with an optional
 * Organisation link whose other side is Organisation.CORTaxReturns.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models
{
    [Table("CORTaxReturn")]
    public class CORTaxReturn
    {
        /// <summary>
        /// The key is also the foreign key to TaxReturn, so each return has at most one row here,
        /// and a row needs that return to exist.
        /// </summary>
        [Key]
        [ForeignKey("TaxReturn")]
        public Guid TaxReturnID { get; set; }

        public Nullable<DateTime> DateIncorporated { get; set; }
        public string WhereIncorporated { get; set; }
        public string ProductOrService { get; set; }
        public string LocationOfRecords { get; set; }
        public Nullable<long> NoOfShareHolders { get; set; }
        /// <summary>
        /// Nullable flags keep null, false and true as three separate stored states.
        /// </summary>
        public Nullable<bool> IsConsolidator { get; set; }
        public Nullable<bool> Is1120FFiler { get; set; }
        public Nullable<bool> Is1120CFiler { get; set; }
        public Nullable<bool> IsUSPlaceOfBusiness { get; set; }
        public Nullable<long> OrganisationID { get; set; }

        public virtual Organisation Organisation { get; set; }
        public virtual TaxReturn TaxReturn { get; set; }

    }
}
