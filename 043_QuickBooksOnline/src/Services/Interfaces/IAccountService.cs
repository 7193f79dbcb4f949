/*
 * Async contract for fetching all QuickBooks Online accounts as a list.
 */
using Intuit.Ipp.Data;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace QuickBooksOnline.Services.Interfaces
{
    public interface IAccountService
    {
        Task<List<Account>> GetAccountsAsync();
    }
}
