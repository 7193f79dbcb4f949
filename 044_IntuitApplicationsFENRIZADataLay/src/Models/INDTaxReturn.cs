/*
 * Stores IND-return columns for one TaxReturn, sharing its key, with optional taxpayer and spouse
 * Person references and an optional filing status lookup.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models
{
    [Table("INDTaxReturn")]
    public class INDTaxReturn
    {
        /// <summary>
        /// The key doubles as the foreign key to TaxReturn, so each return has at most one row
        /// here.
        /// </summary>
        [Key]
        [ForeignKey("TaxReturn")]
        public Guid TaxReturnID { get; set; }
        public string Salutation { get; set; }
        public Nullable<bool> IsMFJMFSCompare { get; set; }
        public Nullable<bool> IsLivingWithSpouse { get; set; }
        public string FamilyLinkParentID { get; set; }
        public Nullable<bool> IsKiddieModified { get; set; }
        public Nullable<DateTime> LastKiddieTransferDate { get; set; }
        /// <summary>
        /// Unlike the other numeric fields here, this is an int, not a long.
        /// </summary>
        public Nullable<int> NumOfClientsInFamilyLink { get; set; }
        public string MFJLink { get; set; }
        public string MFJLinkUID { get; set; }
        public string MFJSplitID { get; set; }
        public string ThirdPartyDesignee { get; set; }
        public Nullable<long> DependentStatus { get; set; }
        public Nullable<long> SpouseDiedYear { get; set; }
        /// <summary>
        /// TaxPayerID and SpouseID both hold PersonID values and are nullable; Person lists the two
        /// roles in separate collections, TaxPayerINDTaxReturns and SpouseINDTaxReturns.
        /// </summary>
        public Nullable<long> TaxPayerID { get; set; }
        public Nullable<long> SpouseID { get; set; }
        public Nullable<long> FilingStatusID { get; set; }

        public virtual Person Spouse { get; set; }
        public virtual Person TaxPayer { get; set; }
        public virtual TaxReturn TaxReturn { get; set; }
        public virtual FilingStatusLookup FilingStatusLookup { get; set; }
    }
}
