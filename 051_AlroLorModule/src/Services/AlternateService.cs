/*
 * Reads, creates, updates and deletes alternate contact rows from tblAltContacts. Each public
 * method gets a new repository from the injected factory inside a using block, so no repository is
 * shared between calls and each is disposed before the method returns. Every Get call passes the
 * optimization profile that the constructor configures once with the column list; the results are
 * then mapped to or from models with AutoMapper. Update and delete load the row by id first and
 * throw ArgumentException when it is absent, and delete also fetches the parent contact through
 * the contact service. All failures are logged at Debug level and thrown again to the caller.
 */
using AutoMapper;
using Common.Logging;
using LinqLayer;
using AlneBex.DAL.Optimizations;
using AlneBex.DAL.Repositories;
using AlroLor.Module.Models;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Linq;
using System.Linq;

namespace AlroLor.Module.Services
{
    public class AlternateService : IAlternateService
    {
        private readonly ILog _logger;
        private readonly IMappingEngine _mapper;
        /// <summary>
        /// A factory rather than a single instance, so each method opens its own repository and
        /// disposes it at the end of its using block.
        /// </summary>
        private readonly Func<IAlternateRepository> _alternateFactory;
        private readonly IContactService _contactService;
        /// <summary>
        /// One profile instance is shared by every call in this service; the constructor configures
        /// it before any query can run.
        /// </summary>
        private IOptimizationProfile _optimization { get; set; }

        public AlternateService(ILoggerFactoryAdapter loggerFactory, IMappingEngine mapper, Func<IAlternateRepository> alternateFactory, IContactService contactService, IOptimizationProfile optimization)
        {
            _logger = loggerFactory.GetLogger(GetType());
            _mapper = mapper;
            _alternateFactory = alternateFactory;
            _contactService = contactService;
            _optimization = optimization;

            // Registers these tblAltContact columns with the profile; every Get in this class
            // passes the same profile.
            _optimization.Optimize<tblAltContact>
            (
                x => x.fldAltContactID,
                x => x.fldContactID,
                x => x.ProfessionID,
                x => x.fldModifiedDate,
                x => x.fldFirstName,
                x => x.fldLastName,
                x => x.fldNotes,
                x => x.fldTitle,
                x => x.fldAddressLine1,
                x => x.fldAddressLine2,
                x => x.fldCity,
                x => x.fldStateID,
                x => x.fldZip,
                x => x.fldCountry,
                x => x.fldFax,
                x => x.fldHomePhone,
                x => x.fldMobile,
                x => x.fldWorkPhone,
                x => x.fldWorkExt,
                x => x.fldEmailAddress
            );
        }

        /// <summary>
        /// <para>Gets a list of filtered AlternateModels given a predicate. If the predicate is null, it returns all alternate contacts. example usages:</para>
        /// <para>var alternateContactsList = alternateService.GetAlternateContacts(x => x.ContactID == id);</para>
        /// <para>var alternateContactsList = alternateService.GetAlternateContacts();</para>
        /// </summary>
        /// <param name="predicate"></param>
        /// <returns></returns>
        public List<AlternateModel> GetAlternateContacts(Func<AltContact, bool> predicate = null)
        {
            List<AlternateModel> alternateContactsList = new List<AlternateModel>();
            try
            {
                using (IAlternateRepository repository = _alternateFactory.Invoke())
                {
                    // The predicate is a Func, not an expression, so the filtering runs in memory
                    // after Get; a null predicate becomes x => true and every row is kept. The
                    // whole filtered list is mapped in one call.
                    alternateContactsList = _mapper.Map<List<AlternateModel>>(repository.Get(db => db.tblAltContacts, optimization: _optimization).Where(predicate ?? (x => true)).ToList());
                }
            }
            catch (Exception error)
            {
                // The exception is logged and then thrown again, so callers still see the failure;
                // the same pattern repeats in every method below.
                _logger.Debug("[Alternate Service] Failed to get alternate contacts. Logging exception.", error);
                throw error;
            }
            return alternateContactsList;
        }

        /// <summary>
        /// <para>Gets an AlternateModel given a predicate. example use:</para>
        /// <para>var targetAlternateContact = alternateService.GetAlternateContact(x => x.AltContactID == id);</para>
        /// </summary>
        /// <param name="predicate"></param>
        /// <returns></returns>
        public AlternateModel GetAlternateContact(Func<AltContact, bool> predicate)
        {
            AlternateModel alternateContact = new AlternateModel();
            try
            {
                using (IAlternateRepository repository = _alternateFactory.Invoke())
                    alternateContact = _mapper.Map<AlternateModel>(repository.Get(db => db.tblAltContacts, optimization: _optimization).Where(predicate).FirstOrDefault());
            }
            catch (Exception error)
            {
                _logger.Debug("[Alternate Service] Failed to get alternate contact. Logging exception.", error);
                throw error;
            }
            return alternateContact;
        }

        /// <summary>
        /// Creates a new blank alt contact given the parent contact. Returns new alternateContactID.
        /// </summary>
        /// <param name="otParentContact"></param>
        /// <returns></returns>
        public int CreateAlternateContact(Contact otParentContact)
        {
            int newAlternateContactID = 0;
            try
            {
                using (IAlternateRepository repository = _alternateFactory.Invoke())
                {
                    // The repository builds the new row from the parent contact, and Save persists
                    // it in the same repository.
                    AltContact newAlternateContact = repository.AddNewAltContact(otParentContact);
                    repository.Save(newAlternateContact);
                    _logger.Trace($"[OMX] [Alternate Service] Created new alt contact with id = {newAlternateContact.AltContactID}");
                    // AltContactID is read only after Save, so the id that is logged and returned
                    // is whatever the entity holds once it has been saved.
                    newAlternateContactID = newAlternateContact.AltContactID;
                }
            }
            catch (Exception error)
            {
                _logger.Debug("[Alternate Service] Failed to create new alternate contact. Logging exception.", error);
                throw error;
            }

            return newAlternateContactID;
        }

        /// <summary>
        /// Updates the alternate contact with the same id as the alternate id with the provided contact details.
        /// </summary>
        /// <param name="altID"></param>
        /// <param name="contactDetails"></param>
        public void UpdateAlternateContact(int altID, EWSContactModel contactDetails)
        {
            try
            {
                using (IAlternateRepository repository = _alternateFactory.Invoke())
                {
                    // Here the id condition sits inside the selector handed to Get, instead of
                    // being applied to the results afterwards as in the read methods.
                    AltContact targetAlternateContact = repository.Get(db => db.tblAltContacts.Where(x => x.fldAltContactID == altID), optimization: _optimization).FirstOrDefault();

                    // This throw is inside the try, so it also passes through the catch below and
                    // is logged before it reaches the caller.
                    if (targetAlternateContact == null)
                        throw new ArgumentException($"Error updating alternate contact. Alternate contact with id {altID} is not found.");

                    // Maps onto the already loaded entity rather than creating a new one, so the
                    // fields that the mapping sets overwrite the stored values and the row's
                    // identity is kept for Save.
                    _mapper.Map(contactDetails, targetAlternateContact);

                    repository.Save(targetAlternateContact);
                    _logger.Trace($"[OMX] [Alternate Service] Updated alt contact with id = {altID}");
                }
            }
            catch (Exception error)
            {
                // The id is included in the message so a failed update can be traced to its row.
                _logger.Debug($"[Alternate Service] Failed to update alternate contact with ID: {altID}. Logging exception.", error);
                throw error;
            }
        }

        /// <summary>
        /// Deletes the alternate contact with the provided ID from PelriNor.
        /// </summary>
        /// <param name="alternateContactID"></param>
        public void DeleteAlternateContact(int alternateContactID)
        {
            try
            {
                using (IAlternateRepository repository = _alternateFactory.Invoke())
                {
                    // Same by-id lookup as in the update, with the filter inside the selector
                    // passed to Get.
                    AltContact alternateContactToDelete = repository.Get(db => db.tblAltContacts.Where(x => x.fldAltContactID == alternateContactID), optimization: _optimization).FirstOrDefault();
                    if (alternateContactToDelete == null)
                        throw new ArgumentException($"Error deleting alternate contact. Alternate Contact with id {alternateContactID} is not found.");

                    // The parent is found by the alternate row's ContactID; Delete needs both the
                    // parent and the alternate row, so the lookup must run after the row is
                    // loaded.
                    Contact parentContact = _contactService.GetContactFromRepository(x => x.ContactID == alternateContactToDelete.ContactID);
                    repository.Delete(parentContact, alternateContactToDelete);
                    _logger.Trace($"[OMX] [Alternate Service] Deleted alt contact with id = {alternateContactID}");
                }
            }
            catch (Exception error)
            {
                _logger.Debug($"[Alternate Service] Failed to delete alternate contact with ID: {alternateContactID}. Logging exception.", error);
                throw error;
            }
        }
    }
}
