/*
 * Stores one individual whom tax returns refer to in several roles: taxpayer or spouse on IND and
 * GFT returns, custodian on EST and EXM returns, admin or sponsor on BFT returns, and sub-client.
 * It also holds identity and status fields, an optional shared Contact and an optional occupation
 * lookup.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models
{
    [Table("Person")]
    public class Person
    {
        /// <summary>
        /// All nine collections start as empty sets, so a new person can take related rows without
        /// null checks.
        /// </summary>
        public Person()
        {
            SubClients = new HashSet<SubClient>();
            SpouseINDTaxReturns = new HashSet<INDTaxReturn>();
            TaxPayerINDTaxReturns = new HashSet<INDTaxReturn>();
            AdminBFTTaxReturns = new HashSet<BFTTaxReturn>();
            SponserBFTTaxReturns = new HashSet<BFTTaxReturn>();
            ESTTaxReturns = new HashSet<ESTTaxReturn>();
            EXMTaxReturns = new HashSet<EXMTaxReturn>();
            SpouseGFTTaxReturns = new HashSet<GFTTaxReturn>();
            TaxPayerGFTTaxReturns = new HashSet<GFTTaxReturn>();
        }

        [Key]
        public long PersonID { get; set; }

        public string FirstName { get; set; }

        public string LastName { get; set; }

        public string SocialSecurityNumber { get; set; }

        public Nullable<DateTime> DateOfBirth { get; set; }

        public Nullable<DateTime> DateOfDeath { get; set; }

        /// <summary>
        /// These nullable flags keep null, false and true as three separate stored states.
        /// </summary>
        public Nullable<bool> IsBlind { get; set; }

        public Nullable<bool> IsDisabled { get; set; }

        public Nullable<bool> IsRetired { get; set; }

        public Nullable<bool> IsDeaf { get; set; }

        public Nullable<bool> IsQualified { get; set; }

        public string Title { get; set; }

        public Nullable<long> ContactID { get; set; }

        /// <summary>
        /// The free-text Occupation sits beside the optional OccupationID lookup key; nothing here
        /// keeps them in step.
        /// </summary>
        public string Occupation { get; set; }
        public Nullable<long> OccupationID { get; set; }

        public virtual Contact Contact { get; set; }
        public virtual OccupationLookup OccupationLookup { get; set; }

        /// <summary>
        /// Role pairs of the same type (admin and sponsor, spouse and taxpayer) must each be
        /// matched to their own reference on the dependent type; the attributes in this class do
        /// not say which goes with which.
        /// </summary>
        public virtual ICollection<BFTTaxReturn> AdminBFTTaxReturns { get; set; }
        public virtual ICollection<BFTTaxReturn> SponserBFTTaxReturns { get; set; }
        public virtual ICollection<ESTTaxReturn> ESTTaxReturns { get; set; }
        public virtual ICollection<EXMTaxReturn> EXMTaxReturns { get; set; }
        public virtual ICollection<GFTTaxReturn> SpouseGFTTaxReturns { get; set; }
        public virtual ICollection<GFTTaxReturn> TaxPayerGFTTaxReturns { get; set; }
        public virtual ICollection<INDTaxReturn> SpouseINDTaxReturns { get; set; }
        public virtual ICollection<INDTaxReturn> TaxPayerINDTaxReturns { get; set; }
        public virtual ICollection<SubClient> SubClients { get; set; }
    }

}
