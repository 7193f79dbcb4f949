/*
 * Reads, updates and deletes dependent (family) contacts held in tblFamilyInfos, and returns them
 * as DependentModel objects through AutoMapper. The constructor registers a fixed set of
 * tblFamilyInfo columns with the optimization profile, and every repository Get call below passes
 * that profile. Each public method creates its own repository from the factory and disposes it
 * before returning, so no repository is held between calls. Failures are logged at Debug level and
 * rethrown to the caller. Deletion also asks the contact service for the linked contact record.
 */
using AutoMapper;
using Common.Logging;
using AlneBex.DAL.Optimizations;
using AlneBex.DAL.Repositories;
using LinqLayer;
using AlneBex.DMS;
using AlroLor.Module.Models;
using System;
using System.Collections.Generic;
using System.Linq;

namespace AlroLor.Module.Services
{
    public class DependentService : IDependentService
    {
        private readonly ILog _logger;
        private readonly IMappingEngine _mapper;
        /// <summary>
        /// A factory rather than a single repository: each method calls it once and disposes the
        /// result in a using block, so every operation gets a fresh repository.
        /// </summary>
        private readonly Func<IDependentRepository> _dependentFactory;
        private readonly IContactService _contactService;

        /// <summary>
        /// Set in the constructor and passed as the third argument of every repository Get call in
        /// this class.
        /// </summary>
        private IOptimizationProfile _optimization { get; set; }
        public DependentService(ILoggerFactoryAdapter loggerFactory, IMappingEngine mapper, Func<IDependentRepository> dependentFactory, IContactService contactService, IOptimizationProfile optimization)
        {
            _logger = loggerFactory.GetLogger(GetType());
            _mapper = mapper;
            _dependentFactory = dependentFactory;
            _contactService = contactService;
            _optimization = optimization;

            // Registers the tblFamilyInfo columns listed below with the profile once per service
            // instance, before any Get call can use it.
            _optimization.Optimize<tblFamilyInfo>(
                x => x.fldFamilyInfoID //Family Info ID
                , x => x.fldContactID //Contact ID
                , x => x.fldProfessionID //Profession ID 
                , x => x.fldModifiedDate //Modified Date
                , x => x.fldFirstName //First Name
                , x => x.fldLastName //Last Name
                , x => x.fldMiddleInitial //Middle Initial
                , x => x.fldNotes //Notes 
                , x => x.fldFamilyAddressLine1 //Address Line 1
                , x => x.fldFamilyAddressLine2 //Address Line2
                , x => x.fldFamilyCity //City
                , x => x.fldFamilyState //State
                , x => x.fldFamilyZipCode //Zip Code
                , x => x.fldCountry //Country
                , x => x.fldFaxNumber //Fax Number
                , x => x.fldHomePhone //Home Phone
                , x => x.fldMobileNumber //Mobile Number
                , x => x.fldWorkPhone //Work Phone
                , x => x.fldWorkPhoneExt //Work Phone Extension
                , x => x.fldEmail //Email
                );

        }

        /// <summary>
        /// Get dependent contact to process
        /// </summary>
        /// <returns>List of DependentModels</returns>
        public List<DependentModel> GetDependentContacts(Func<ContactDependant, bool> predicate = null)
        {
            List<DependentModel> dependentContacts = new List<DependentModel>();
            try
            {
                using (IDependentRepository _dependentRepositroy = _dependentFactory())
                {
                    // The predicate is a Func, not an expression, so it filters in memory the rows
                    // the repository returns. A null predicate becomes x => true and returns every
                    // dependent. The filtered list is then mapped element by element to
                    // DependentModel.
                    dependentContacts = _mapper.Map<List<DependentModel>>(_dependentRepositroy.Get(db => db.tblFamilyInfos, null, _optimization).Where(predicate ?? (x => true)).ToList());
                }
            }
            catch (Exception ex)
            {
                _logger.Debug($"[Dependent Service] Failed to get dependent contacts. Logging exception.", ex);
                throw ex;
            }
            return dependentContacts;
        }

        /// <summary>
        /// Get single dependent contact
        /// </summary>
        /// <param name="predicate">Filter Predicate</param>
        /// <returns>Dependent Model</returns>
        public DependentModel GetDependentContact(Func<ContactDependant, bool> predicate)
        {
            DependentModel dependentContact = new DependentModel();
            try
            {
                using (IDependentRepository _dependentRepositroy = _dependentFactory())
                {
                    // There is no default predicate here, unlike GetDependentContacts: a null
                    // predicate makes Where throw, and the catch below logs and rethrows it. Only
                    // the first match is mapped, and the mapper's result replaces the
                    // DependentModel created above.
                    dependentContact = _mapper.Map<DependentModel>(_dependentRepositroy.Get(db => db.tblFamilyInfos, null, _optimization).Where(predicate).FirstOrDefault());
                }
            }
            catch (Exception ex)
            {
                _logger.Debug($"[Dependent Service] Failed to get dependent contact. Logging exception.", ex);
                throw ex;
            }
            return dependentContact;
        }

        /// <summary>
        /// Update dependent contact by using a EWSContactModel
        /// </summary>
        /// <param name="dependentID">Dependent ID</param>
        /// <param name="contactDetails">EWSContactModel</param>
        public void UpdateDependentContact(int dependentID, EWSContactModel contactDetails)
        {
            try
            {
                using (IDependentRepository _dependentRepositroy = _dependentFactory())
                {
                    //Get Dependent Contact from DB
                    ContactDependant contact = _dependentRepositroy.Get(db => db.tblFamilyInfos.Where(x => x.fldFamilyInfoID == dependentID), null, _optimization).FirstOrDefault();
                    // Get found no row with this fldFamilyInfoID. The ArgumentException thrown
                    // here is caught by this method's own catch, logged and rethrown.
                    if (contact == null)
                    {
                        throw new ArgumentException($"Error updating dependent contact. Dependent contact with id {dependentID} is not found.");
                    }
                    //Map details to dependent contact
                    _mapper.Map(contactDetails, contact);
                    //Update dependent contact
                    _dependentRepositroy.Save(contact);
                    // Reached only after the mapper has copied contactDetails onto the loaded
                    // entity in place and Save has stored that same entity.
                    _logger.Trace($"[OMX] [Dependent Service] Updated dependent contact with id = {dependentID}");
                }
            }
            catch (Exception ex)
            {
                _logger.Debug($"[Dependent Service] Failed to update dependent contact with ID: {dependentID}. Logging exception.", ex);
                throw ex;
            }
        }
        /// <summary>
        /// Deletes a dependent contact from the database
        /// </summary>
        /// <param name="dependentContactID">Dependent Contact ID</param>
        public void DeleteDependentContact(int dependentContactID)
        {
            try
            {
                using(IDependentRepository _dependentRepository = _dependentFactory())
                {
                    // Here the ID filter is part of the query lambda handed to Get, not a Func
                    // applied afterwards. The ContactID of the dependent that is found is then
                    // used to fetch the linked contact.
                    ContactDependant dependentContactToDelete = _dependentRepository.Get((db) => db.tblFamilyInfos.Where(x => x.fldFamilyInfoID == dependentContactID), null, _optimization).FirstOrDefault();
                    if (dependentContactToDelete == null)
                    {
                        throw new ArgumentException($"Error deleting dependent contact. Dependent Contact with id {dependentContactID} is not found.");
                    }
                    LinqLayer.Contact contactToDelete = _contactService.GetContactFromRepository(x => x.ContactID == dependentContactToDelete.ContactID);
                    // The contact record from the contact service and the dependent record are
                    // passed to the repository's Delete together.
                    _dependentRepository.Delete(contactToDelete, dependentContactToDelete);
                    _logger.Trace($"[OMX] [Dependent Service] Deleted dependent contact with id = {dependentContactID}");
                }
            }
            catch (Exception ex)
            {
                _logger.Debug($"[Dependent Service] Failed to delete dependent contact with ID: {dependentContactID}. Logging exception.", ex);
                throw ex;
            }
        }
    }
}
