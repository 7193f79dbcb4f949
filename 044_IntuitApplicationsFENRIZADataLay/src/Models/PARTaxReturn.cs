/*
 * Stores PAR-return columns for one TaxReturn, sharing its key, with an optional link to an
 * Organisation whose PARTaxReturns collection is the other side.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models
{
    [Table("PARTaxReturn")]
    public class PARTaxReturn
    {
        /// <summary>
        /// The key doubles as the foreign key to TaxReturn, so each return has at most one row
        /// here.
        /// </summary>
        [Key]
        [ForeignKey("TaxReturn")]
        public Guid TaxReturnID { get; set; }
        public string PrincipalProduct { get; set; }
        public string TaxShelterRegNumber { get; set; }
        /// <summary>
        /// This TypeofEntity is a separate column from Organisation.TypeofEntity; nothing here
        /// keeps the two equal.
        /// </summary>
        public Nullable<long> TypeofEntity { get; set; }
        public Nullable<long> TaxMattersPartnerNumber { get; set; }
        public Nullable<long> PartnersCapitalAccounts { get; set; }
        public Nullable<long> OrganisationID { get; set; }
        public Nullable<long> K1ExportTo1040 { get; set; }

        public virtual Organisation Organisation { get; set; }
        public virtual TaxReturn TaxReturn { get; set; }
    }
}
