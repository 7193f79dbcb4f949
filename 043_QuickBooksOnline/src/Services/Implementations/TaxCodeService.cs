/*
 * Lists tax codes through the Intuit data service, running the synchronous FindAll call in
 * Task.Factory.StartNew. At most 500 codes are requested, starting at position 1.
 */
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Intuit.Ipp.Data;
using QuickBooksOnline.Services.Interfaces;

namespace QuickBooksOnline.Services.Implementations
{
  public class TaxCodeService : ITaxCodeService
  {
    private readonly Intuit.Ipp.DataService.DataService _dataService;
    private readonly IAuthService _authService;

    public TaxCodeService()
    {
      _authService = new AuthService();
      _dataService = _authService.GetDataService();
    }

    public async Task<List<TaxCode>> GetAllTaxCodesAsync()
    {
      return await Task.Factory.StartNew(() => _dataService.FindAll(new TaxCode(), 1, 500).ToList());
    }
  }
}
