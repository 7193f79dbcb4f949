/*
 * Reads, creates, updates and deletes contact rows through a repository that is built by a factory
 * for each call and disposed when the call ends. The constructor registers members of tblContact
 * and ContactInformation with one optimization profile, and every read passes that profile to the
 * repository's Get. Read results are mapped to OTContactModel by the mapping engine, while
 * UpdateContact maps an EWSContactModel onto a loaded entity before saving it. Each method logs a
 * failure at debug level and throws the same exception object again.
 */
using System;
using System.Collections.Generic;
using System.Data.Linq;
using System.Linq;
using AutoMapper;
using Common.Logging;
using AlneBex.DAL.Optimizations;
using AlneBex.DAL.Repositories;
using AlroLor.Module.Models;
using LinqLayer;

namespace AlroLor.Module.Services
{
    public class ContactService : IContactService
    {
        #region Private Properties

        private readonly ILog _logger;
        private readonly IMappingEngine _mapper;
        /// <summary>
        /// Invoked once per method call, so no repository instance is shared between calls or
        /// between threads using this service; each instance is disposed by its using block.
        /// </summary>
        private readonly Func<IContactRepository> _contactFactory;

        #endregion

        #region Properties

        /// <summary>
        /// Set only in the constructor and passed to every Get below, so the members registered
        /// there apply to all reads this service makes.
        /// </summary>
        private IOptimizationProfile _optimization { get; set; }

        #endregion

        #region Constructor

        public ContactService(ILoggerFactoryAdapter loggerFactory,
                              IMappingEngine mapper,
                              Func<IContactRepository> contactFactory,
                              IOptimizationProfile optimization)
        {
            _logger = loggerFactory.GetLogger(GetType());
            _mapper = mapper;
            _contactFactory = contactFactory;
            _optimization = optimization;
            // Registers the listed contact columns and the ContactInformations association with
            // the shared profile; adding or removing a member here changes what every read in this
            // class passes to Get.
            _optimization.Optimize<tblContact>(p => p.fldContactID,
                                               p => p.fldCompanyID,
                                               p => p.fldContactTypeID,
                                               p => p.fldEntityTypeID,
                                               p => p.fldProfessionID,
                                               p => p.fldOwnerID,
                                               p => p.fldAssignedEmpID,
                                               p => p.fldModifiedDate,
                                               p => p.fldCompanyName,
                                               p => p.fldPrintAs,
                                               p => p.fldFirstName,
                                               p => p.fldLastName,
                                               p => p.fldMiddleInitial,
                                               p => p.fldNotes,
                                               p => p.fldTitle,
                                               p => p.fldWebAddress,
                                               p => p.fldAddressLine1,
                                               p => p.fldAddressLine2,
                                               p => p.fldCity,
                                               p => p.fldState,
                                               p => p.fldZipCode,
                                               p => p.fldCountry,
                                               p => p.fldFaxPhone,
                                               p => p.fldHomePhone,
                                               p => p.fldMobilePhone,
                                               p => p.fldWorkPhone,
                                               p => p.fldWorkExtension,
                                               p => p.fldEmailAddress,
                                               p => p.ContactInformations);
            // Registers the two image members of ContactInformation with the same profile that is
            // used for the contacts.
            _optimization.Optimize<ContactInformation>(p => p.ContactImage,
                                                      p => p.ImageSource);
        }

        #endregion

        #region Methods

        /// <summary>
        /// A null predicate means every contact: it is replaced by a test that always returns true.
        /// </summary>
        public List<OTContactModel> GetContacts(Func<Contact, bool> predicate = null)
        {
            var contacts = new List<OTContactModel>();
            try
            {
                using (var repository = _contactFactory())
                {
                    // Because the predicate is a Func and not an expression, this Where is the
                    // in-memory Enumerable.Where, so it filters the rows Get yields after they are
                    // read; ToList must run inside the using block, before the repository is
                    // disposed.
                    contacts = _mapper.Map<List<OTContactModel>>(
                        repository.Get(db => db.tblContacts, null, _optimization)
                                  .Where(predicate ?? (x => true)).ToList());
                }
            }
            catch (Exception ex)
            {
                // Debug-level logging with the exception attached; the same exception object is
                // then thrown again, so callers still receive its original type.
                _logger.Debug("[Contact Service] Failed to get contacts. Logging exception.", ex);
                throw ex;
            }

            return contacts;
        }

        public OTContactModel GetContact(Func<Contact, bool> predicate)
        {
            // Overwritten by the mapping result; this initial instance is returned only if the
            // mapping call itself assigns nothing.
            var contact = new OTContactModel();
            try
            {
                using (var repository = _contactFactory())
                {
                    // Unlike GetContacts, a null predicate is passed on unchanged, so
                    // Enumerable.Where throws ArgumentNullException, which is logged and thrown
                    // again below.
                    contact = _mapper.Map<OTContactModel>(repository.Get(db => db.tblContacts, null, _optimization)
                                  .Where(predicate).FirstOrDefault());
                }
            }
            catch (Exception ex)
            {
                _logger.Debug("[Contact Service] Failed to get contact. Logging exception.", ex);
                throw ex;
            }

            return contact;
        }

        /// <summary>
        /// Returns the loaded entity itself without mapping, or null when no row matches the
        /// predicate; the repository that loaded it is already disposed when the caller receives
        /// it.
        /// </summary>
        public LinqLayer.Contact GetContactFromRepository(Func<Contact, bool> predicate)
        {
            Contact contact = null;
            try
            {
                using (var repository = _contactFactory())
                {
                    contact = repository.Get(db => db.tblContacts, null, _optimization)
                                  .Where(predicate).FirstOrDefault();
                }
            }
            catch (Exception ex)
            {
                _logger.Debug("[Contact Service] Failed to get contact. Logging exception.", ex);
                throw ex;
            }

            return contact;
        }

        public int CreateContact()
        {
            // Stays 0 only if an exception is thrown, and in that case it is never returned
            // because the exception propagates.
            int id = 0;
            try
            {
                using (var repository = _contactFactory())
                {
                    // Create new entity
                    var newContact = repository.Create();
                    // Save it
                    repository.Save(newContact);
                    _logger.Trace($"[OMX] [Contact Service] Created new contact with id = {newContact.ContactID}");
                    // Read after Save, so it holds whatever ContactID the entity has once it has
                    // been saved.
                    id = newContact.ContactID;
                }
            }
            catch (Exception ex)
            {
                _logger.Debug("[Contact Service] Failed to create new contact. Logging exception.", ex);
                throw ex;
            }

            return id;
        }

        public void UpdateContact(EWSContactModel ewsContactDetails, Binary ewsContactPicture)
        {
            // Parsed outside the try block, so an exception from this conversion is not logged by
            // this method's handler.
            int contactID = OMXUtility.GetOTIDFromLinkID(ewsContactDetails.OTLinkID);

            try
            {
                using (var repository = _contactFactory())
                {
                    // The ID filter sits inside the query passed to Get, so only the matching row
                    // is requested, unlike the in-memory predicate filtering in the read methods.
                    var contact = repository.Get(db => db.tblContacts.Where(x => x.fldContactID == contactID),
                                                 null, _optimization).FirstOrDefault();
                    // The missing-row case is raised inside the try block, so it is logged with
                    // the contact ID and then thrown again.
                    if (contact == null)
                    {
                        throw new ArgumentException($"Error updating contact. Contact with id {contactID} is not found.");
                    }

                    //Handling OT Duplicated Record
                    contact.IsOTApiRequest = true;

                    // Update entity
                    _mapper.Map(ewsContactDetails, contact);
                    // The picture is assigned after mapping, so it replaces any image the mapper
                    // set, including with none; for a contact with its own picture (ImageSource
                    // not 0) none is given, and the mapped one (the copy Exchange carries) stays.
                    contact.ContactImage = ewsContactPicture;

                    // Save it
                    repository.Save(contact);
                    _logger.Trace($"[OMX] [Contact Service] Updated contact with id = {contactID}");
                }
            }
            catch (Exception ex)
            {
                _logger.Debug($"[Contact Service] Failed to update contact with ID: {contactID}. Logging exception.", ex);
                throw ex;
            }
        }

        public void DeleteContact(int contactID)
        {
            try
            {
                using (var repository = _contactFactory())
                {
                    // Same lookup as UpdateContact: the ID filter is part of the query given to
                    // Get, and a missing row becomes an ArgumentException that is logged and
                    // thrown again.
                    var contact = repository.Get(db => db.tblContacts.Where(x => x.fldContactID == contactID),
                                                 null, _optimization).FirstOrDefault();
                    if (contact == null)
                    {
                        throw new ArgumentException($"Error deleting contact. Contact with id {contactID} is not found.");
                    }

                    // Delete entity
                    repository.Delete(contact);
                    // Logged only after Delete returns without throwing, so a failed delete skips
                    // this trace and reaches the handler instead.
                    _logger.Trace($"[OMX] [Contact Service] Deleted contact with id = {contactID}");
                }
            }
            catch (Exception ex)
            {
                _logger.Debug($"[Contact Service] Failed to delete contact with ID: {contactID}. Logging exception.", ex);
                throw ex;
            }
        }

        #endregion
    }
}
