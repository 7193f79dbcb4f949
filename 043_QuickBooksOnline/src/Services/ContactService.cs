/*
 * Reads, creates and updates QuickBooks Online customers used as contacts. It uses a DataService
 * and a Customer QueryService, both built from an AuthService when the service is constructed.
 * Each public method wraps the blocking SDK calls in Task.Factory.StartNew so callers can await
 * them. Updates first fetch the stored customer, including an inactive one, to take its current
 * SyncToken, and then send a sparse update. Listing pages through every customer, then drops jobs
 * and filters by active state.
 */
using Intuit.Ipp.DataService;
using Intuit.Ipp.QueryFilter;
using QuickBooksOnline.Services.Interfaces;
using System.Linq;
using System.Threading.Tasks;
using Intuit.Ipp.Data;

namespace QuickBooksOnline.Services
{
    public class ContactService : IContactService
    {
        private readonly DataService _dataService;
        private readonly QueryService<Customer> _queryService;
        private readonly IAuthService _authService;

        /// <summary>
        /// Each of the two Get calls checks token age and may refresh it. The access token is fixed
        /// here, so a long-lived instance keeps the token it started with.
        /// </summary>
        public ContactService()
        {
            _authService = new Implementations.AuthService();
            _queryService = _authService.GetQueryService<Customer>();
            _dataService = _authService.GetDataService();
        }

        public async Task<Customer> CreateContactAsync(Customer customer)
        {
            return await Task.Factory.StartNew(() => _dataService.Add(customer));
        }

        public async Task<Customer> GetContactAsync(string customerId, bool deletedContact = false)
        {
            return await Task.Factory.StartNew(() =>
            {
                // By default, an inactive customer is reported as null, as though not found. Pass
                // deletedContact true to get it anyway.
                Customer qboContact = _dataService.FindById(new Customer() { Id = customerId });
                if (deletedContact == false && qboContact.Active == false)
                {
                    qboContact = null;
                }
                return qboContact;
            });
        }

        public async Task<Customer> GetContactAsync(Customer customer)
        {
            // Looks up by exact DisplayName. Single quotes are backslash-escaped, so O'Neil is
            // sent as O\'Neil. Returns the first match or null.
            return await Task.Factory.StartNew(() => _queryService
                .ExecuteIdsQuery("SELECT * FROM Customer WHERE DisplayName='" + customer.DisplayName?.Replace("'", "\\'") + "'")
                .FirstOrDefault());
        }

        public async Task<Customer> UpdateContactAsync(Customer customer)
        {
            return await Task.Factory.StartNew(() =>
            {
                // Passing true returns the customer even when it is inactive.
                Customer qboCustomer = GetContactAsync(customer.Id, true).Result;

                if (qboCustomer != null)
                {
                    // QuickBooks rejects updates whose SyncToken is not the current one, so the
                    // stored value replaces the caller's.
                    if (customer.SyncToken != qboCustomer.SyncToken)
                    {
                        customer.SyncToken = qboCustomer.SyncToken;
                    }
                }

                // A sparse update changes only the fields supplied on the customer.
                customer.sparse = true;
                customer.sparseSpecified = true;

                // Active is sent only when it differs from the stored value.
                if (qboCustomer.Active != customer.Active)
                {
                    customer.ActiveSpecified = true;
                }

                return _dataService.Update(customer);
            });
        }

        public async Task<System.Collections.Generic.List<Customer>> GetAllContactsAsync(bool inActiveContacts = false)
        {
            return await Task.Factory.StartNew(() =>
            {
                // startPosition is 1-based. With 2,350 customers, the pages start at 1, 1001 and
                // 2001, and the third returns 350, which ends the loop.
                var startPosition = 1;
                const int maxResults = 1000;
                var resultCount = 0;
                var result = new System.Collections.Generic.List<Customer>();

                do
                {
                    var results = _dataService.FindAll(new Customer(), startPosition, maxResults).ToList();
                    resultCount = results.Count;
                    startPosition += resultCount;
                    result.AddRange(results.ToList());
                } while (resultCount >= maxResults);

                // Job entries, which are sub-customers, are never returned.
                result.RemoveAll(x => x.Job);
                // Keeps the opposite of the flag: false removes inactive customers and returns
                // active ones, while true returns only inactive ones.
                result.RemoveAll(x => x.Active == inActiveContacts);
                
                return result;
            });
        }
    }
}
