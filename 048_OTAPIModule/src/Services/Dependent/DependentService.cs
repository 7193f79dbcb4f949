using AutoMapper;
using LinqLayer;
using Nancy;
using Nancy.Security;
using OTAPI.Module.Security.Extensions;
using OTAPI.Module.Services.Contacts;
using OTAPI.Module.Services.DbContext;
using AlneBex.Client.OData;
using AlneBex.DAL.Optimizations;
using AlneBex.DAL.Repositories;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels;
using System;
using System.Collections.Generic;
using System.Linq;

namespace OTAPI.Module.Services.Dependent
{
    /// <summary>
    /// Defines methods to handle requests from OTAPI to the OTDb for all dependent related resources.
    /// </summary>
    public class DependentService : IDependentService
    {
        private readonly IMappingEngine _mapper;
        private readonly Func<IContactRepository> _contactRepositoryFactory;
        private readonly Func<IDependentRepository> _dependentRepositoryFactory;
        private readonly IContactService _contactService;
        private readonly IDbContextService _dbService; 

        /// <summary>
        /// Gets or sets Repository optimization profile.
        /// </summary>
        private IOptimizationProfile _optimization { get; set; }

        public DependentService(
            IMappingEngine mapper, 
            Func<IContactRepository> contactRepositoryFactory, 
            Func<IDependentRepository> dependentRepositoryFactory, 
            IContactService contactService,
            IDbContextService dbService, 
            IOptimizationProfile optimization)
        {
            _mapper = mapper;
            _contactRepositoryFactory = contactRepositoryFactory;
            _dependentRepositoryFactory = dependentRepositoryFactory;
            _contactService = contactService;
            _dbService = dbService; 
            _optimization = optimization;

            _optimization.Optimize<tblFamilyInfo>(
                    dep => dep.fldExternalIdentifier,
                    dep => dep.fldFirstName,
                    dep => dep.fldLastName,
                    dep => dep.fldEmail,
                    dep => dep.CreatedDate,
                    dep => dep.fldModifiedDate,
                    dep => dep.fldFamilyAddressLine1,
                    dep => dep.fldFamilyAddressLine2,
                    dep => dep.fldAddressLine3,
                    dep => dep.fldFamilyCity,
                    dep => dep.fldFamilyState,
                    dep => dep.fldFamilyZipCode,
                    dep => dep.fldCountry,
                    dep => dep.fldHomePhone,
                    dep => dep.fldWorkPhone,
                    dep => dep.fldMobileNumber);
        }

        /// <summary>
        /// GET all dependents for the given contact using the given context.
        /// </summary>
        /// <param name="context">Reference to the context that will be used when querying the repository.</param>
        /// <returns>Returns all dependents for the given context.</returns>
        public IList<DependentModel> GetDependents(NancyContext context)
        {
            using (var dependentRepository = _dependentRepositoryFactory())
            {
                return _mapper.Map<IList<DependentModel>>(
                    dependentRepository.Get(
                        db => db.tblFamilyInfos
                            .Where(d => db.tblContacts
                                    .Any(c => c.fldContactID.Equals(d.fldContactID) && c.fldCurrent && 
                                                c.fldCompanyID.Equals(context.CurrentUser.GetCompanyId()))),
                        query => { return query.ApplyQuery(context); },
                        _optimization));
            }
        }

        /// <summary>
        /// PUT - update the given dependent record in the repository.
        /// </summary>
        /// <param name="dependentExtId">Reference to the external identifier of the dependent that will be updated.</param>
        /// <param name="dependentDetails">Reference to the dependent properties that will be updated.</param>
        public void UpdateDependent(Guid dependentExtId, DependentModel dependentDetails)
        {
            using (var dependentRepository = _dependentRepositoryFactory())
            {
                var dependent = GetDependentFromRepository(dependentRepository, dependentExtId);

                if (dependent == null)
                {
                    throw new ArgumentException(string.Format(
                        "Error updating dependent. Dependent externalId {0} is not found.",
                        dependentExtId));
                }

                // try mapping state for record
                try
                {
                    var states = _dbService.GetStates();
                    dependentDetails.Address.StateId = states[
                        dependentDetails.Address.State.ToUpper()];
                }
                catch (Exception)
                {
                    // do not blow up
                }

                _mapper.Map(dependentDetails, dependent);
                dependent._otApiModifedDate = dependentDetails.ModifiedDate.Value;

                dependentRepository.Save(dependent);
            }
        }

        /// <summary>
        /// POST to add the given dependent to the dependent repository.
        /// </summary>
        /// <param name="dependent">Reference to the dependent record that will be saved to the dependent repository.</param>
        /// <returns>Returns the dependent that was saved.</returns>
        public DependentModel CreateDependent(DependentModel dependent)
        {
            using (var contactRepository = _contactRepositoryFactory())
            using (var dependentRepository = _dependentRepositoryFactory())
            {
                var contact = _contactService.GetContactFromRepositoryByExtId(contactRepository, dependent.ContactExtId);

                if (contact == null)
                {
                    throw new ArgumentException(string.Format(
                        "Error creating dependent. Contact id {0} is not found.",
                        dependent.ContactExtId));
                }

                // try mapping state for record
                try
                {
                    var states = _dbService.GetStates();
                    dependent.Address.StateId = states[
                        dependent.Address.State.ToUpper()];
                }
                catch (Exception)
                {
                    // do not blow up
                }

                contact.IsOTApiRequest = true;
                var dependentToBeAdded = dependentRepository.AddNewDependent(contact);
                _mapper.Map(dependent, dependentToBeAdded);
                contact._otApiModifedDate = dependentToBeAdded._otApiCreatedDate;
                dependentToBeAdded._otApiModifedDate = dependentToBeAdded._otApiCreatedDate;

                // save through the contact repository
                contactRepository.Save();

                return _mapper.Map<DependentModel>(dependentToBeAdded);
            }
        }

        /// <summary>
        /// DELETE the dependent record using the given external identifier.
        /// </summary>
        /// <param name="dependentExtId">Reference to the external identifier of the dependent that will be removed.</param>
        public void DeleteDependent(Guid dependentExtId)
        {
            using (var contactRepository = _contactRepositoryFactory())
            using (var dependentRepository = _dependentRepositoryFactory())
            {
                var dependent = GetDependentFromRepository(dependentRepository, dependentExtId);

                if (dependent == null)
                {
                    throw new ArgumentException(string.Format(
                        "Error deleting dependent. Dependent with externalId {0} is not found.",
                        dependentExtId));
                }

                var contact = _contactService.GetContactFromRepositoryById(contactRepository, dependent.ContactID);

                if (contact == null)
                {
                    throw new ArgumentException(string.Format(
                        "Error deleting dependent contact. Associated contact not found."));
                }

                dependentRepository.Delete(contact, dependent);
            }
        }

        /// <summary>
        /// Get dependent that matches given external identifier using the provided repository.
        /// </summary>
        /// <param name="dependentRepository">Reference to IDependentRepository.</param>
        /// <param name="dependentExtId">Reference to the external identifier of the dependent to match for.</param>
        /// <returns>Returns the first dependent found that matches the given external identifier; otherwise, null.</returns>
        public ContactDependant GetDependentFromRepository(IDependentRepository dependentRepository, Guid dependentExtId)
        {
            return dependentRepository.Get(
                db => db.tblFamilyInfos.Where(dep => dep.fldExternalIdentifier == dependentExtId),
                null,
                _optimization).FirstOrDefault();
        }

        /// <summary>
        /// Gets delta datasets for OTAPI.
        /// </summary>
        /// <param name="dependentRepository">Repository catalog.</param>
        /// <param name="deltaBeginDelta">Last modified date to get records from.</param>
        /// <param name="deltaEndDate">Dataset last modified date to get records to.</param>
        /// <param name="companyId">Company catalog for request.</param>
        public IList<ContactDependant> GetDeltaDependentsFromRepository(
            IDependentRepository dependentRepository,
            DateTime deltaBeginDelta,
            DateTime deltaEndDate,
            int companyId)
        {
            return dependentRepository.Get(
                db => db.tblFamilyInfos
                    .Where(x => db.tblContacts.Any(y => y.fldContactID.Equals(x.fldContactID) && y.fldCurrent && y.fldCompanyID.Equals(companyId)))
                    .Where(x => (x.fldModifiedDate >= deltaBeginDelta && x.fldModifiedDate <= deltaEndDate || x.CreatedDate >= deltaBeginDelta && x.CreatedDate <= deltaEndDate)),
                null,
                _optimization);
        }
    }
}
