/*
 * Moves customer records between the LinqLayer.Contact model and Intuit's Customer type through
 * AutoMapper, calling the contact service for each step. Create and update map the contact to a
 * Customer, send it, and return the service's Id and SyncToken in a QBSyncResult; on an
 * IdsException they return the formatted error inside the result instead of throwing. The read
 * methods map the service's Customer back to a DTO or a Contact and rethrow an IdsException as a
 * plain Exception, so callers must handle both styles.
 */
using AutoMapper;
using Intuit.Ipp.Data;
using Intuit.Ipp.Exception;
using QuickBooksOnline.DTO;
using QuickBooksOnline.Helpers;
using QuickBooksOnline.Services;
using System;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace QuickBooksOnline.Controllers
{
    public class ContactController
    {
        #region Private Data Members
        readonly IContactService _contactService;
        #endregion

        #region Constructor

        public ContactController()
        {
            _contactService = new ContactService();
        }
        #endregion

        #region Methods

        public async Task<QBSyncResult> CreateContactAsync(LinqLayer.Contact contact)
        {
            try
            {
                Customer customer = Mapper.Map<Customer>(contact);
                Customer results = await _contactService.CreateContactAsync(customer);
                return new QBSyncResult(results.Id, results.SyncToken);
            }
            catch (IdsException ex)
            {
                // The error is returned, not thrown, so callers must check QBSyncResult.Exception
                // before reading QBSyncId.
                return new QBSyncResult(new Exception(Utility.PrepareExceptions("Exception when creating a customer : ", ex)));
            }
        }

        public async Task<FullContactDTO> GetContactDTOAsync(string customerId)
        {
            try
            {
                var results = await _contactService.GetContactAsync(customerId, false);
                var dto = Mapper.Map<FullContactDTO>(results);

                return dto;
            }
            catch (IdsException ex)
            {
                throw new Exception(Utility.PrepareExceptions("Exception when retrieving a customer dto by customerId : ", ex));
            }
        }

        /// <summary>
        /// The contact is mapped to a Customer only to serve as the lookup key; the service's match
        /// is mapped into a new Contact, and the one passed in is left unchanged.
        /// </summary>
        public async Task<LinqLayer.Contact> GetContact(LinqLayer.Contact contact)
        {
            try
            {
                Customer customer = Mapper.Map<Customer>(contact);

                Customer results = await _contactService.GetContactAsync(customer);

                return Mapper.Map<LinqLayer.Contact>(results);
            }
            catch (IdsException ex)
            {
                throw new Exception(Utility.PrepareExceptions("Exception when retrieving a customer by full contact : ", ex));
            }
        }

        /// <summary>
        /// Same contract as CreateContactAsync: success yields the Id and SyncToken of the Customer
        /// the service returns, and an IdsException yields a result carrying the formatted error.
        /// </summary>
        public async Task<QBSyncResult> UpdateContact(LinqLayer.Contact contact)
        {
            try
            {
                Customer customer = Mapper.Map<Customer>(contact);
                Customer results = await _contactService.UpdateContactAsync(customer);

                return new QBSyncResult(results.Id, results.SyncToken);
            }
            catch (IdsException ex)
            {
                return new QBSyncResult(new Exception(Utility.PrepareExceptions("Exception when updating a customer : ", ex)));
            }
        }

        /// <summary>
        /// The service returns the QuickBooks Online customers, which are mapped to ContactDTOs.
        /// </summary>
        public async Task<List<ContactDTO>> GetAllContactsForSync()
        {
            try
            {
                List<Customer> contacts = await _contactService.GetAllContactsAsync(false);
                List<ContactDTO> dtos = Mapper.Map<List<ContactDTO>>(contacts);

                return dtos;
            }
            catch (IdsException ex)
            {
                throw new Exception(Utility.PrepareExceptions("Exception when getting all customers for sync : ", ex));
            }
        }


        #endregion Methods

    }
}
