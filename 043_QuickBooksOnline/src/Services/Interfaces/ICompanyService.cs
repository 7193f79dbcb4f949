/*
 * Async contract for fetching the QuickBooks Online company record.
 */
using Intuit.Ipp.Data;
using Intuit.Ipp.QueryFilter;
using System.Threading.Tasks;

namespace QuickBooksOnline.Services.Interfaces
{
    public interface ICompanyService
    {
        Task<Company> GetCompanyAsync();
    }
}
