/*
 * Stores an organisation that tax returns and sub-clients refer to, with identity and accounting
 * fields and an optional shared Contact. The COR, EXM, FID, PAR and SCO return tables each point
 * here through a nullable OrganisationID, and each has its own collection on this side. BFT
 * returns point here in two roles, admin and sponsor, each in a separate collection. SubClient
 * rows reach an organisation through SubClientOrganisationID.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models
{
    [Table("Organisation")]
    public class Organisation
    {
        /// <summary>
        /// Every collection starts as an empty set, so a new organisation can take related rows
        /// without null checks.
        /// </summary>
        public Organisation()
        {
            AdminBFTTaxReturns = new HashSet<BFTTaxReturn>();
            SponserBFTTaxReturns = new HashSet<BFTTaxReturn>();
            CORTaxReturns = new HashSet<CORTaxReturn>();
            EXMTaxReturns = new HashSet<EXMTaxReturn>();
            FIDTaxReturns = new HashSet<FIDTaxReturn>();
            PARTaxReturns = new HashSet<PARTaxReturn>();
            SCOTaxReturns = new HashSet<SCOTaxReturn>();
            SubClients = new HashSet<SubClient>();
        }

        [Key]
        public long OrganisationID { get; set; }
        public string OrganisationName { get; set; }
        public string OrganisationName2 { get; set; }
        public string OrganisationDBA { get; set; }
        public Nullable<long> ContactID { get; set; }
        public Nullable<long> TypeofEntity { get; set; }
        public string FederalID { get; set; }
        public Nullable<long> FiscalYearEnd { get; set; }
        public Nullable<DateTime> BusinessBeginDate { get; set; }
        public string BusinessCodeNumber { get; set; }
        public string PrincipalActivity { get; set; }
        public Nullable<long> AccountingMethod { get; set; }
        public string OtherAccountingMethod { get; set; }
        public string CustomFilter { get; set; }

        public virtual Contact Contact { get; set; }
        /// <summary>
        /// Both collections hold BFTTaxReturn, so the model has to be told which reference on
        /// BFTTaxReturn feeds which collection; the attributes in this class do not say.
        /// </summary>
        public virtual ICollection<BFTTaxReturn> AdminBFTTaxReturns { get; set; }
        public virtual ICollection<BFTTaxReturn> SponserBFTTaxReturns { get; set; }
        public virtual ICollection<CORTaxReturn> CORTaxReturns { get; set; }
        public virtual ICollection<EXMTaxReturn> EXMTaxReturns { get; set; }
        public virtual ICollection<FIDTaxReturn> FIDTaxReturns { get; set; }
        public virtual ICollection<PARTaxReturn> PARTaxReturns { get; set; }
        public virtual ICollection<SCOTaxReturn> SCOTaxReturns { get; set; }
        public virtual ICollection<SubClient> SubClients { get; set; }
    }
}
