/*
 * Async contract that lists all QuickBooks Online tax codes.
 */
using Intuit.Ipp.Data;
using Intuit.Ipp.QueryFilter;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace QuickBooksOnline.Services.Interfaces
{
    public interface ITaxCodeService
    {
        Task<List<TaxCode>> GetAllTaxCodesAsync();
    }
}
