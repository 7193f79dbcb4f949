/*
 * Stores FID-return columns for one TaxReturn, sharing its key, with an optional link to an
 * Organisation whose FIDTaxReturns collection is the other side.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models
{
    [Table("FIDTaxReturn")]
    public class FIDTaxReturn
    {
        /// <summary>
        /// The key doubles as the foreign key to TaxReturn, so each return has at most one row
        /// here.
        /// </summary>
        [Key]
        [ForeignKey("TaxReturn")]
        public Guid TaxReturnID { get; set; }
        public string FiduciarySocialSecurityNumber { get; set; }
        public string EntityName { get; set; }
        public string EntityNameLine2 { get; set; }
        public string TypeOfCharitableTrust { get; set; }
        public string FiduciaryTitle { get; set; }
        public string FinancialInstEIN { get; set; }
        public Nullable<long> MultiStNRBene { get; set; }      
        public Nullable<long> OrganisationID { get; set; }

        public virtual Organisation Organisation { get; set; }
        public virtual TaxReturn TaxReturn { get; set; }
    }
}
