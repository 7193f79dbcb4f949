/*
 * Reads, creates and updates contacts, mapping between LinqLayer entities and service models with
 * AutoMapper. Each public operation opens a fresh repository from a factory and disposes it at the
 * end of a using block. The optimization profile is set up once in the constructor and passed to
 * most repository queries. List queries keep only current contacts of the requesting user's
 * company and then let the request context shape the query. Writes first try to turn the address
 * state name into a state id, then map the model onto the entity and save it.
 */
using AutoMapper;
using LinqLayer;
using Nancy;
using OTAPI.Module.Security.Extensions;
using OTAPI.Module.Services.DbContext;
using AlneBex.Client.OData;
using AlneBex.DAL.Optimizations;
using AlneBex.DAL.Repositories;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;

namespace OTAPI.Module.Services.Contacts
{
    public class ContactService : IContactService
    {
        private readonly IMappingEngine _mapper;
        private readonly Func<IContactRepository> _contactRepositoryFactory;
        private readonly Func<IContactTitleRepository> _contactTitleRepositoryFactory;
        private readonly IDbContextService _dbService;
        
        private IOptimizationProfile _optimization { get; set; }

        public ContactService(IMappingEngine mapper, Func<IContactRepository> contactRepositoryFactory, Func<IContactTitleRepository> contactTitleRepositoryFactory, IDbContextService dbService, IOptimizationProfile optimization)
        {
            this._mapper = mapper;
            this._contactRepositoryFactory = contactRepositoryFactory;
            this._contactTitleRepositoryFactory = contactTitleRepositoryFactory;
            this._dbService = dbService;
            _optimization = optimization;

            // Registers member selectors for every entity type the queries below touch; doing it
            // in the constructor means they are in place before any method hands _optimization to
            // a repository.
            _optimization.Optimize<tblContact>(x => x.fldExternalIdentifier,
                x => x.ContactInformations,
                x => x.tblAltContacts,
                x => x.fldTitle,
                x => x.fldModifiedDate,
                x => x.fldAccountNumber,
                x => x.tblFamilyInfos,
                x => x.fldWebAddress,
                x => x.fldContactTypeID);

            _optimization.Optimize<ContactInformation>(x => x.ContactImage,
                x => x.TwitterPageLink,
                x => x.LinkedInPageLink,
                x => x.FacebookPageLink);

            _optimization.Optimize<tblAltContact>(x => x.fldExternalIdentifier);
            _optimization.Optimize<tblFamilyInfo>(x => x.fldExternalIdentifier);

            _optimization.Optimize<valTblTitle>(x => x.fldTitleID,
                x => x.fldTitle);
        }

        public ContactModel GetContactByExtId(Guid contactExtId)
        {
            using (var repo = _contactRepositoryFactory())
            {
                var contact = GetContactFromRepositoryByExtId(repo, contactExtId);
                // Mapping runs inside the using block, before the repository that loaded the
                // contact is disposed.
                return _mapper.Map<LinqLayer.Contact, ContactModel>(contact);
            }
        }

        public IList<ContactModel> GetContacts(NancyContext context = null)
        {
            using (var repo = _contactRepositoryFactory())
            {
                // Filters to the caller's company and fldCurrent rows before ApplyQuery adjusts
                // the query from the request context.
                return _mapper.Map<IList<LinqLayer.Contact>, IList<ContactModel>>(
                    repo.Get(x => x.tblContacts.Where(y => y.fldCompanyID == context.CurrentUser.GetCompanyId() && y.fldCurrent == true),
                    query => query.ApplyQuery(context),
                    _optimization));
            }
        }

        public IList<ContactTitleModel> GetContactTitles(NancyContext context)
        {
            using(var repo = _contactTitleRepositoryFactory())
            {
                // Titles are not filtered by company, unlike the contact queries.
                return _mapper.Map<IList<ContactTitle>, IList<ContactTitleModel>>(
                    repo.Get(x => x.valTblTitles,
                    query => query.ApplyQuery(context),
                    _optimization));
            }
        }

        public IList<ContactImageModel> GetContactImages(NancyContext context)
        {
            using (var repo = _contactRepositoryFactory())
            {
                // Same contact set as GetContacts, mapped to image models instead.
                return _mapper.Map<IList<LinqLayer.Contact>, IList<ContactImageModel>>(
                    repo.Get(x => x.tblContacts.Where(y => y.fldCompanyID == context.CurrentUser.GetCompanyId() && y.fldCurrent == true),
                    query => query.ApplyQuery(context),
                    _optimization));
            }
        }

        public void UpdateContact(Guid contactExtId, ContactModel contactDetails)
        {
            using (var repo = _contactRepositoryFactory())
            {
                var contact = GetContactFromRepositoryByExtId(repo, contactExtId);
                // An unknown external id stops the update before any state lookup or mapping.
                if (contact == null)
                {
                    throw new ArgumentException(string.Format("Error updating contact. Contact externalId {0} is not found.", contactExtId));
                }
                // A state such as "tx" is upper-cased to "TX" and looked up; a missing key,
                // address or state throws and is ignored, leaving StateId as it was.
                try
                {
                    IDictionary<string, int> states = _dbService.GetStates();
                    contactDetails.Address.StateId = states[contactDetails.Address.State.ToUpper()];
                }
                catch (Exception)
                {
                }
                // The flag is set before mapping, so it is on the entity when it is saved.
                contact.IsOTApiRequest = true;
                _mapper.Map(contactDetails, contact);
                contact._otApiModifedDate = DateTime.Now;   // a change through OTAPI is a change for the Exchange sync
                repo.Save(contact);
            }
        }

        public ContactModel CreateContact(ContactModel contact)
        {
            using (var repo = _contactRepositoryFactory())
            {
                try
                {
                    IDictionary<string, int> states = _dbService.GetStates();
                    contact.Address.StateId = states[contact.Address.State.ToUpper()];
                }
                catch (Exception)
                {
                }

                // The new entity comes from the same repository that saves it.
                var contactData = repo.Create();
                _mapper.Map(contact, contactData);
                repo.Save(contactData);
                // The result is mapped back from the saved entity, not copied from the input
                // model.
                return _mapper.Map<LinqLayer.Contact, ContactModel>(contactData);
            }
        }

        public LinqLayer.Contact GetContactFromRepositoryByExtId(IContactRepository contactRepository, Guid contactExtId)
        {
            // Returns null when no contact has this external id; there is no company or fldCurrent
            // filter here.
            return contactRepository.Get(x => x.tblContacts.Where(y => y.fldExternalIdentifier == contactExtId), optimization: _optimization).FirstOrDefault();
        }

        public LinqLayer.Contact GetContactFromRepositoryById(IContactRepository contactRepository, int contactId)
        {
            // Unlike the external-id lookup, this passes no optimization profile and filters after
            // Get returns.
            return contactRepository.Get(x => x.tblContacts).Where(y => y.ContactID == contactId).FirstOrDefault();
        }

        public IList<LinqLayer.Contact> GetDeltaContactsFromRepository(IContactRepository contactRepository, DateTime deltaBeginDelta, DateTime deltaEndDate, int companyId)
        {
            // && binds tighter than ||, so a contact qualifies if either its modified date or its
            // created date lies in the inclusive range; one created before the window but modified
            // inside it is included.
            return contactRepository.Get(x => x.tblContacts
                .Where(y => y.fldCompanyID == companyId && y.fldCurrent == true
                && (y.fldModifiedDate >= deltaBeginDelta && y.fldModifiedDate <= deltaEndDate ||
                y.fldCreatedDate >= deltaBeginDelta && y.fldCreatedDate <= deltaEndDate)), optimization: _optimization);
        }
    }
}
