/*
 * Async contract for creating, reading, updating and listing QuickBooks Online customers.
 */
using Intuit.Ipp.Data;
using Intuit.Ipp.QueryFilter;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace QuickBooksOnline.Services
{
    public interface IContactService
    {
        Task<Customer> CreateContactAsync(Customer customer);
        Task<Customer> GetContactAsync(string customerId, bool deletedContact = false);
        Task<Customer> GetContactAsync(Customer customer);
        Task<Customer> UpdateContactAsync(Customer customer);
        /// <summary>
        /// inActiveContacts defaults to false, as does deletedContact on the lookup by id.
        /// </summary>
        Task<List<Customer>> GetAllContactsAsync(bool inActiveContacts = false);
    }
}
