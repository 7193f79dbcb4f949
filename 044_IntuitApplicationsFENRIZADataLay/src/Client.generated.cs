/*
 * Models one client row as scalar columns plus one collection for each kind of related record. The
 * constructor fills every collection with an empty HashSet, so code can add to any of them on a
 * new instance before anything is loaded. AttachTaxModule files a TaxModule by reading its
 * TaxModuleType and adding it to the matching collection. Any exception is written to the shared
 * log4net logger and swallowed, so the caller gets neither a result nor an error.
 */
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Enums;
using System;
using System.Collections.Generic;
namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities
{
    public partial class Client
    {
        /// <summary>
        /// One logger shared by every Client instance; in this class only the catch block in
        /// AttachTaxModule writes to it.
        /// </summary>
        private static readonly log4net.ILog _Logger = log4net.LogManager.GetLogger(typeof(Client));

        /// <summary>
        /// Sets all twelve collections, so none of them is null on a fresh instance; the public
        /// setters can still replace any of them later.
        /// </summary>
        public Client()
        {
            this.Benefits = new HashSet<Benefit>();
            this.Corporations = new HashSet<Corporation>();
            this.EfilableClients = new HashSet<EfilableClient>();
            this.Estates = new HashSet<Estate>();
            this.Exempts = new HashSet<Exempt>();
            this.Fiduciaries = new HashSet<Fiduciary>();
            this.Gifts = new HashSet<Gift>();
            this.Individuals = new HashSet<Individual>();
            this.IndividualNRs = new HashSet<IndividualNR>();
            this.Organizers = new HashSet<Organizer>();
            this.Partnerships = new HashSet<Partnership>();
            this.SCorporations = new HashSet<SCorporation>();
        }
    
        public long Id { get; set; }
        public string Clientid { get; set; }
        public string Datafile { get; set; }
        public string Clientname { get; set; }
        public string Returntype { get; set; }
        public string Telephone { get; set; }
        public string Email { get; set; }
        public string Datemod { get; set; }
        public string Duedate { get; set; }
        public string Preparer { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string Zipcode { get; set; }
        public string Extension { get; set; }
        public Nullable<long> Ola { get; set; }
        public string Pshash { get; set; }
        public string Ssnein { get; set; }
        public Nullable<long> Mci { get; set; }
        public string Txclntid { get; set; }
        public Nullable<long> Fidostaind { get; set; }
        public Nullable<long> Obirstaind { get; set; }
        public Nullable<long> Refund { get; set; }
        public Nullable<long> Lockstaind { get; set; }
    
        /// <summary>
        /// These collections are virtual and settable, so outside code can swap in its own
        /// collection; the duplicate handling of HashSet applies only while the constructor's sets
        /// are still in place.
        /// </summary>
        public virtual ICollection<Benefit> Benefits { get; set; }
        public virtual ICollection<Corporation> Corporations { get; set; }
        public virtual ICollection<EfilableClient> EfilableClients { get; set; }
        public virtual ICollection<Estate> Estates { get; set; }
        public virtual ICollection<Exempt> Exempts { get; set; }
        public virtual ICollection<Fiduciary> Fiduciaries { get; set; }
        public virtual ICollection<Gift> Gifts { get; set; }
        public virtual ICollection<Individual> Individuals { get; set; }
        public virtual ICollection<IndividualNR> IndividualNRs { get; set; }
        public virtual ICollection<Organizer> Organizers { get; set; }
        public virtual ICollection<Partnership> Partnerships { get; set; }
        public virtual ICollection<SCorporation> SCorporations { get; set; }

        /// <summary>
        /// Routing depends on the reported TaxModuleType, not on the runtime class. A module
        /// reporting eGift is cast with as and added to Gifts. A null taxModule throws when the
        /// switch reads its type, and the catch below logs it. Adding the same instance twice
        /// leaves one entry while the target is still a HashSet.
        /// </summary>
        public void AttachTaxModule(TaxModule taxModule)
        {
            try
            {
                // Eleven cases map to eleven collections; EfilableClients has no case here, so
                // this method never adds to it.
                switch(taxModule.TaxModuleType)
                {
                    case TaxModuleEnum.eCorporation:
                        this.Corporations.Add(taxModule as Corporation);
                        break;
                    case TaxModuleEnum.eEstate:
                        this.Estates.Add(taxModule as Estate);
                        break;
                    case TaxModuleEnum.eExempt:
                        this.Exempts.Add(taxModule as Exempt);
                        break;
                    case TaxModuleEnum.eFiduciary:
                        this.Fiduciaries.Add(taxModule as Fiduciary);
                        break;
                    case TaxModuleEnum.eGift:
                        this.Gifts.Add(taxModule as Gift);
                        break;
                    case TaxModuleEnum.eIndividual:
                        this.Individuals.Add(taxModule as Individual);
                        break;
                    case TaxModuleEnum.eIndividualNR:
                        this.IndividualNRs.Add(taxModule as IndividualNR);
                        break;
                    case TaxModuleEnum.ePartnership:
                        this.Partnerships.Add(taxModule as Partnership);
                        break;
                    case TaxModuleEnum.eSCorporation:
                        this.SCorporations.Add(taxModule as SCorporation);
                        break;
                    case TaxModuleEnum.eOrganizer:
                        this.Organizers.Add(taxModule as Organizer);
                        break;
                    case TaxModuleEnum.eBenefit:
                        this.Benefits.Add(taxModule as Benefit);
                        break;
                    // Any other TaxModuleEnum value ends here; the module is not attached and
                    // nothing is logged.
                    default:
                        break;
                }
            }
            catch (Exception ex)
            {
                // Logs the exception and returns normally, so the caller gets no sign that the
                // module was not attached.
                _Logger.Error(ex);
            }
        }
    }
}
