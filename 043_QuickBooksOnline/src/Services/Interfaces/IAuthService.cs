/*
 * Contract handing out the Intuit SDK's DataService and a QueryService typed to the queried
 * entity.
 */
using Intuit.Ipp.DataService;
using Intuit.Ipp.QueryFilter;

namespace QuickBooksOnline.Services.Interfaces
{
    public interface IAuthService
    {
        DataService GetDataService();
        QueryService<T> GetQueryService<T>();
    }
}
