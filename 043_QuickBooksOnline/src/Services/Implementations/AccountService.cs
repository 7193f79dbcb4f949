/*
 * Lists QuickBooks Online accounts through a DataService that is built once from AuthService when
 * the service is constructed.
 */
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Intuit.Ipp.Data;
using Intuit.Ipp.DataService;
using QuickBooksOnline.Services.Interfaces;

namespace QuickBooksOnline.Services.Implementations
{
    public class AccountService : IAccountService
    {
        private readonly DataService _dataService;

        private readonly IAuthService _authService;

        public AccountService()
        {
            _authService = new AuthService();
            _dataService = _authService.GetDataService();
        }

        public async Task<List<Account>> GetAccountsAsync()
        {
            // Requests one page from position 1 with at most 500 results; later pages are never
            // fetched.
            return await Task.Factory.StartNew(() =>
                _dataService.FindAll(new Account(), 1, 500).ToList());
        }
    }
}
