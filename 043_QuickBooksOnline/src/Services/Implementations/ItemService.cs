/*
 * Reads item records through the Intuit SDK, wrapping each synchronous call in
 * Task.Factory.StartNew. Items are listed, looked up by name with an active filter, or fetched by
 * Id.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Intuit.Ipp.Data;
using Intuit.Ipp.QueryFilter;
using QuickBooksOnline.Services.Interfaces;

namespace QuickBooksOnline.Services.Implementations
{
    public class ItemService : IItemService
    {
        private readonly Intuit.Ipp.DataService.DataService _dataService;
        private readonly IAuthService _authService;
        private readonly QueryService<Item> _queryService;

        public ItemService()
        {
            _authService = new AuthService();
            _dataService = _authService.GetDataService();
            _queryService = _authService.GetQueryService<Item>();
        }

        public async Task<List<Item>> GetAllItemsAsync()
        {
            // Returns at most 500 items, starting at position 1.
            return await Task.Factory.StartNew(() => _dataService.FindAll(new Item(), 1, 500).ToList());
        }

        public async Task<Item> GetItemAsync(Item qbItem, bool deleted = false)
        {
            // Quotes in the name are backslash-escaped, and a null name gives Name=''. With
            // deleted=false the filter reads Active=True.
            return await Task.Factory.StartNew(() => _queryService.ExecuteIdsQuery($"SELECT * FROM Item WHERE Name='{qbItem.Name?.Replace("'", @"\'")}' AND Active={!deleted}").FirstOrDefault());
        }

        public async Task<Item> GetItemAsync(string itemId, bool deleted=false)
        {
          return await Task.Factory.StartNew(() =>
          {
            var result = _dataService.FindById(new Item { Id = itemId });
            // An inactive item comes back as null unless deleted is true.
            if (!deleted && !result.Active)
            {
              result = null;
            }
            return result;
          });
        }

    }
}
