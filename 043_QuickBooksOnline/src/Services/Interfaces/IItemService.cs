/*
 * Async contract for listing QuickBooks Online items or fetching one by an item object or by id,
 * each lookup with a deleted flag that defaults to false.
 */
using Intuit.Ipp.Data;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace QuickBooksOnline.Services.Interfaces
{
    public interface IItemService
    {
        Task<List<Item>> GetAllItemsAsync();
        Task<Item> GetItemAsync(Item qbItem, bool deleted = false);

        Task<Item> GetItemAsync(string itemId, bool deleted = false);
    }
}
