/*
 * Entity for the BFTTaxReturn table, a one-to-one extension of TaxReturn. TaxReturnID serves as
 * both primary key and foreign key. It stores plan name lines, plan number, effective date and
 * contact text, plus four nullable numeric IDs and four navigation properties that refer to Person
 * and Organisation rows for the sponsor and admin roles.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models
{
    [Table("BFTTaxReturn")]
    public class BFTTaxReturn
    {
        [Key]
        [ForeignKey("TaxReturn")]
        public Guid TaxReturnID { get; set; }
        public Nullable<long> SponserOrganisationID { get; set; }
        public Nullable<long> SponserPersonID { get; set; }
        public Nullable<long> AdminPersonID { get; set; }
        public Nullable<long> AdminOrganisationID { get; set; }
        public string PlanSponserCareOf { get; set; }
        public string PlanNumber { get; set; }
        public string PlanName { get; set; }
        public string PlanNameLine2 { get; set; }
        public string PlanNameLine3 { get; set; }
        /// <summary>
        /// Null means no effective date is stored. A value is kept as a full DateTime.
        /// </summary>
        public Nullable<System.DateTime> PlanEffectiveDate { get; set; }
        public string PrimaryContact { get; set; }

        public virtual Organisation AdminOrganisation { get; set; }
        public virtual Person Admin { get; set; }
        public virtual Person Sponser { get; set; }
        public virtual Organisation SponserOrganisation { get; set; }
        public virtual TaxReturn TaxReturn { get; set; }
    
    }
}
