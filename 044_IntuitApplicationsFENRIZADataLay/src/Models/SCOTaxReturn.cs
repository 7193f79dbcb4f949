/*
 * Stores SCO-return columns for one TaxReturn, sharing its key, with an optional Organisation
 * link.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models
{
    [Table("SCOTaxReturn")]
    public class SCOTaxReturn
    {
        /// <summary>
        /// The key doubles as the foreign key to TaxReturn, so each return has at most one row
        /// here.
        /// </summary>
        [Key]
        [ForeignKey("TaxReturn")]
        public Guid TaxReturnID { get; set; }
        public Nullable<DateTime> DateElected { get; set; }
        public Nullable<DateTime> DateIncorporated { get; set; }
        public string WhereIncorporated { get; set; }
        public string ProductOrService { get; set; }
        public string PrincipalProduct { get; set; }
        /// <summary>
        /// This is stored as a string, while PARTaxReturn keeps TaxMattersPartnerNumber as a long.
        /// </summary>
        public string TaxMattersPersonNumber { get; set; }
        public Nullable<long> OrganisationID { get; set; }

        public virtual Organisation Organisation { get; set; }
        public virtual TaxReturn TaxReturn { get; set; }
    }
}
