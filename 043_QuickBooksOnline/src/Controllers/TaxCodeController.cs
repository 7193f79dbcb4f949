/*
 * Lists the company's QuickBooks Online tax codes as TaxCodeDTO objects.
 */
using AutoMapper;
using Intuit.Ipp.Data;
using Intuit.Ipp.QueryFilter;
using QuickBooksOnline.DTO;
using QuickBooksOnline.Services.Implementations;
using QuickBooksOnline.Services.Interfaces;
using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using Intuit.Ipp.Exception;
using QuickBooksOnline.Helpers;

namespace QuickBooksOnline.Controllers
{
    public class TaxCodeController
    {
        private readonly ITaxCodeService _taxService;

        public TaxCodeController()
        {
            _taxService = new TaxCodeService();
        }

        /// <summary>
        /// Only IdsException is rewrapped with a prefixed message; other exceptions reach the
        /// caller unchanged.
        /// </summary>
        public async Task<List<TaxCodeDTO>> GetAllItems()
        {
            try
            {
                return Mapper.Map<List<TaxCodeDTO>>(await _taxService.GetAllTaxCodesAsync());
            }
            catch (IdsException ie)
            {
                throw new Exception(Utility.PrepareExceptions("Exception when getting tax codes: ", ie));
            }
        }
    }
}
