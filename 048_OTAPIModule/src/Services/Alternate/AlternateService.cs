/*
 * Lists, updates, creates and deletes a company's alternate contacts, mapping between
 * AltContactModel and the repository's AltContact entity with AutoMapper. Each public operation
 * builds fresh repositories from the injected factories inside using blocks, so they are disposed
 * when the call ends. The optimization profile configured in the constructor is passed into every
 * repository Get call. Update and create first turn the model's state text into a numeric StateId.
 * Update and delete find the alternate by its external identifier through
 * GetAltContactFromRepository.
 */
namespace OTAPI.Module.Services.Alternate
{
    using System;
    using System.Collections.Generic;
    using System.Linq;

    using AutoMapper;

    using global::OTAPI.Module.Security.Extensions;
    using global::OTAPI.Module.Services.Contacts;
    using global::OTAPI.Module.Services.DbContext;

    using AlneBex.Client.OData;
    using AlneBex.DAL.Optimizations;
    using AlneBex.DAL.Repositories;
    using AlneBex.DAL.Repositories.DbContext;

    using LinqLayer;

    using AlneBex.ServiceModel.Relay.Models.OTAPIModels;

    public class AlternateService : IAlternateService
    {
        private readonly IMappingEngine _mapper;        

        private readonly Func<IContactRepository> _contactRepositoryFactory;
        private readonly Func<IAlternateRepository> _alternateRepositoryFactory;
        private readonly Func<IDbContext> _dbFactory;

        private readonly IContactService _contactService;
        private readonly IDbContextService _dbService;       

        /// <summary>
        /// Assigned once in the constructor and shared by all queries of this instance.
        /// </summary>
        private IOptimizationProfile _optimization { get; set; }
     
        public AlternateService(
            IMappingEngine mapper, 
            Func<IContactRepository> contactRepositoryFactory, 
            Func<IAlternateRepository> alternateRepositoryFactory, 
            Func<IDbContext> dbFactory, 
            IContactService contactService, 
            IDbContextService dbService,            
            IOptimizationProfile optimization)
        {
            this._mapper = mapper;
            this._contactRepositoryFactory = contactRepositoryFactory;
            this._alternateRepositoryFactory = alternateRepositoryFactory;
            this._dbFactory = dbFactory;
            this._contactService = contactService;
            this._dbService = dbService;           
            _optimization = optimization;
             // Configured once per service instance with these tblAltContact member selectors,
             // before any query passes the profile to a repository Get.
             _optimization.Optimize<LinqLayer.tblAltContact>(
               x => x.fldExternalIdentifier,
               x => x.fldEmailAddress,
               x => x.fldTitle,
               x => x.CreatedDate,
               x => x.fldModifiedDate,               
               x => x.fldAddressLine1,
               x => x.fldAddressLine2,
               x => x.fldAddressLine3,
               x => x.fldCity,
               x => x.fldStateID,
               x => x.fldZip,
               x => x.fldCountry,
               x => x.fldWorkPhone,
               x => x.fldWorkExt,
               x => x.fldHomePhone,
               x => x.fldMobile);
        }

        public IList<AltContactModel> GetAltContacts(Nancy.NancyContext context)
        {
            using (var alternateRepository = this._alternateRepositoryFactory())
            {
                // Keeps only alternates whose fldContactID matches a contact that is current and
                // whose company equals the caller's company id. An alternate of a contact in
                // company 7 is excluded for a user of company 5. The second argument applies
                // ApplyQuery with the Nancy context to the filtered query.
                var query = alternateRepository.Get(
                    x => x.tblAltContacts.Where(
                        y => x.tblContacts.Where(
                            z => z.fldContactID.Equals(y.fldContactID)
                                 && z.fldCurrent
                                 && z.fldCompanyID.Equals(context.CurrentUser.GetCompanyId())).Any()),
                    q => q.ApplyQuery(context),
                    _optimization);

                // Maps the query result into the returned list.
                return _mapper.Map<IList<AltContactModel>>(query);
            }
        }

        public void UpdateAltContact(Guid altContactExtId, AltContactModel altContactDetails)
        {
            using (var alternateRepository = this._alternateRepositoryFactory())
            {
                AltContact repoAltContact = this.GetAltContactFromRepository(alternateRepository, altContactExtId);
                // A missing alternate throws before any state lookup or save.
                if (repoAltContact == null)
                {
                    throw new ArgumentException(
                        $"Error updating alternate. Alternate externalId {altContactExtId} is not found.");
                }

                // The state text is uppercased before the lookup, so "tx" and "TX" resolve to the
                // same id. If State is null, the key is absent or GetStates fails, the exception
                // is swallowed and StateId keeps the value the caller supplied.
                try
                {                    
                    IDictionary<string, int> states = this._dbService.GetStates();
                    altContactDetails.Address.StateId = states[altContactDetails.Address.State.ToUpper()];
                }
                catch (Exception)
                {
                }

                // Copies the model onto the entity loaded from the same repository, which Save
                // then persists.
                this._mapper.Map(altContactDetails, repoAltContact);
                alternateRepository.Save(repoAltContact);
            }
        }

        public AltContactModel CreateAlternate(AltContactModel altContact)
        {
            using (var alternateRepository = this._alternateRepositoryFactory())
            using (var contactRepository = this._contactRepositoryFactory())
            {
                // The owning contact must exist before anything is changed.
                var repoContact = this._contactService.GetContactFromRepositoryByExtId(contactRepository, altContact.ContactExtId);

                if (repoContact == null)
                {
                    throw new ArgumentException($"Error creating alternate. Contact externalId {altContact.ContactExtId} is not found.");
                }

                try
                {                    
                    IDictionary<string, int> states = this._dbService.GetStates();
                    // Same lookup and silent fallback as in UpdateAltContact.
                    altContact.Address.StateId = states[altContact.Address.State.ToUpper()];
                }
                catch (Exception)
                {
                }

                // The contact is flagged before the new alternate is attached to it.
                repoContact.IsOTApiRequest = true;

                // The repository creates the alternate linked to this contact. The mapping
                // afterwards fills in the caller's fields.
                var repoAlternate = alternateRepository.AddNewAltContact(repoContact);
                this._mapper.Map(altContact, repoAlternate);
                // Both modified stamps are set from the alternate's created stamp, so a new record
                // reports equal created and modified values.
                repoContact._otApiModifedDate = repoAlternate._otApiCreatedDate;
                repoAlternate._otApiModifedDate = repoAlternate._otApiCreatedDate;
                contactRepository.Save();

                // The returned model reflects the entity after mapping and save.
                return this._mapper.Map<AltContactModel>(repoAlternate);
            }
        }

        /// <summary>
        /// Both the alternate and its owning contact, found through ContactID, must exist. Either
        /// missing throws before Delete runs.
        /// </summary>
        public void DeleteAltContact(Guid altContactExtId)
        {
            using (var alternateRepository = this._alternateRepositoryFactory())
            using (var contactRepository = this._contactRepositoryFactory())
            {
                AltContact repoAltContact = this.GetAltContactFromRepository(alternateRepository, altContactExtId);
                if (repoAltContact == null)
                {
                    throw new ArgumentException(
                        $"Error deleting alternate contact. AltContact externalId {altContactExtId} is not found.");
                }
                          
                var repoContact = this._contactService.GetContactFromRepositoryById(contactRepository, repoAltContact.ContactID);
                if (repoContact == null)
                {
                    throw new ArgumentException(
                        $"Error deleting alternate contact. Associated contact not found.");
                }

                alternateRepository.Delete(repoContact, repoAltContact);
            }
        }

        /// <summary>
        /// Returns the first match, or null when none exists. Callers treat null as not found.
        /// </summary>
        public AltContact GetAltContactFromRepository(IAlternateRepository alternateRepository, Guid altContactExtId)
        {
            var repositoryResult = alternateRepository.Get(x => x.tblAltContacts.Where(y => y.fldExternalIdentifier == altContactExtId), null, _optimization);

            AltContact foundAltContact = repositoryResult.FirstOrDefault();

            return foundAltContact;
        }

        /// <summary>
        /// Uses the same current-contact and company filter as GetAltContacts, but takes companyId
        /// explicitly instead of reading it from a request. Because &amp;&amp; binds tighter than
        /// ||, a record qualifies when either its modified date or its created date lies within the
        /// inclusive range from deltaBeginDelta to deltaEndDate. For example, a record created
        /// before the window but modified inside it is returned.
        /// </summary>
        public IList<AltContact> GetDeltaAlternatesFromRepository(IAlternateRepository alternateRepository, DateTime deltaBeginDelta, DateTime deltaEndDate, int companyId)
        {
            return alternateRepository.Get(
                x => x.tblAltContacts.Where(
                         y => x.tblContacts.Where(
                             z => z.fldContactID.Equals(y.fldContactID)
                                  && z.fldCurrent
                                  && z.fldCompanyID.Equals(companyId)).Any())
                     .Where(
                         y => y.fldModifiedDate >= deltaBeginDelta && y.fldModifiedDate <= deltaEndDate
                              || y.CreatedDate
                              >= deltaBeginDelta && y.CreatedDate <= deltaEndDate), null, _optimization);           
        }
    }
}
