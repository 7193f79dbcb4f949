/*
 * Fetches QuickBooks Online items through the item service and maps them to ItemDTO objects. SDK
 * errors are rethrown as plain exceptions with a prefixed message; other exceptions pass through
 * unchanged.
 */
using AutoMapper;
using Intuit.Ipp.Data;
using Intuit.Ipp.QueryFilter;
using LinqLayer;
using QuickBooksOnline.DTO;
using QuickBooksOnline.Services.Implementations;
using QuickBooksOnline.Services.Interfaces;
using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using Intuit.Ipp.Exception;
using QuickBooksOnline.Helpers;
using Utility = QuickBooksOnline.Helpers.Utility;

namespace QuickBooksOnline.Controllers
{
    public class ItemController
    {
        private readonly IItemService _itemService;

        public ItemController()
        {
            _itemService = new ItemService();
        }

        public async Task<List<ItemDTO>> GetAllItemsAsync()
        {
            try
            {
                return Mapper.Map<List<ItemDTO>>(await _itemService.GetAllItemsAsync());
            }
            catch (IdsException ie)
            {
                throw new Exception(Utility.PrepareExceptions("Exception when getting items: ", ie));
            }
        }

        /// <summary>
        /// The WorkCode is mapped to an Item that the service uses for the lookup; deleted is
        /// passed through to the service unchanged.
        /// </summary>
        public async Task<ItemDTO> GetItemAsync(WorkCode workCode, bool deleted = false)
        {
            try
            {
                Intuit.Ipp.Data.Item qbItem = Mapper.Map<Intuit.Ipp.Data.Item>(workCode);

                return Mapper.Map<ItemDTO>(await _itemService.GetItemAsync(qbItem, deleted));
            }
            catch (IdsException ie)
            {
                throw new Exception(Utility.PrepareExceptions("Exception when getting item by work code query: ", ie));
            }
        }

        /// <summary>
        /// This overload passes no deleted flag, so the service's default of false applies.
        /// </summary>
        public async Task<ItemDTO> GetItemAsync(string workCodeId)
        {
            try
            {
                return Mapper.Map<ItemDTO>(await _itemService.GetItemAsync(workCodeId));
            }
            catch (IdsException ie)
            {
                throw new Exception(Utility.PrepareExceptions("Exception when getting item by work code Id: ", ie));
            }
        }
    }
}
