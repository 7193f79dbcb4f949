/*
 * Fetches the QuickBooks Online Company record through a DataService that is built from
 * AuthService when the service is constructed.
 */
using Intuit.Ipp.Data;
using Intuit.Ipp.DataService;
using QuickBooksOnline.Services.Interfaces;
using System.Linq;
using System.Threading.Tasks;

namespace QuickBooksOnline.Services.Implementations
{
    public class CompanyService : ICompanyService
    {
        private readonly DataService _dataService;

        private readonly IAuthService _authService;

        public CompanyService()
        {
            _authService = new AuthService();
            _dataService = _authService.GetDataService();
        }

        public async Task<Company> GetCompanyAsync()
        {
            return await Task.Factory.StartNew(() => 
            { 
                // Returns the first Company from one page of up to 500 results, or null when none
                // come back.
                return _dataService.FindAll(new Company(), 1, 500).FirstOrDefault(); 
            });
        }
    }
}
