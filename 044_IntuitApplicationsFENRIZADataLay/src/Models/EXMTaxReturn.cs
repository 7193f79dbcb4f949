/*
 * Stores EXM-return columns for one TaxReturn, sharing its key, with optional links to an
 * Organisation and a custodian Person; both of those types hold EXMTaxReturns collections as the
 * other side.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models
{
    [Table("EXMTaxReturn")]
    public class EXMTaxReturn
    {
        /// <summary>
        /// The key doubles as the foreign key to TaxReturn, so a return has at most one row here.
        /// </summary>
        [Key]
        [ForeignKey("TaxReturn")]
        public Guid TaxReturnID { get; set; }
        /// <summary>
        /// Both ids are nullable, so a row can exist with no organisation and no custodian.
        /// </summary>
        public Nullable<long> OrganisationID { get; set; }
        public Nullable<long> CustodianPersonID { get; set; }
        public string C501cParagraphNumber { get; set; }
        public Nullable<bool> IsSection4947Exemption { get; set; }
        public Nullable<bool> Is527ExemptPolitical { get; set; }
        public Nullable<bool> IsUBIReturn990T { get; set; }
        public Nullable<DateTime> DueDateOfUBTReturn { get; set; }
        public Nullable<long> C990TOtherExempt { get; set; }
        public string Website { get; set; }
        public string StateOfLegalDomicle { get; set; }

        public virtual Person Custodian { get; set; }
        public virtual Organisation Organisation { get; set; }
        public virtual TaxReturn TaxReturn { get; set; }
    }
}
