/*
 * Stores EST-return columns for one TaxReturn, sharing its key, with a Custodian reference to
 * Person whose ESTTaxReturns collection is the other side of that link.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models
{
    [Table("ESTTaxReturn")]
    public class ESTTaxReturn
    {
        /// <summary>
        /// The key doubles as the foreign key to TaxReturn, so a return has at most one row here.
        /// </summary>
        [Key]
        [ForeignKey("TaxReturn")]
        public Guid TaxReturnID { get; set; }
        public Nullable<long> DescendentID { get; set; }
        public string DomicileAtDeath { get; set; }
        public Nullable<long> YearDomicileEstablished { get; set; }
        public Nullable<bool> HasDiedTestate { get; set; }
        public string CitizenshipAtTimeOfDeath { get; set; }
        public string EstateFederalID { get; set; }

        public virtual TaxReturn TaxReturn { get; set; }
        public virtual Person Custodian { get; set; }
    }
}
