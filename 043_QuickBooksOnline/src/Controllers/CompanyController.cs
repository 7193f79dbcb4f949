/*
 * Reads the company record from the company service and maps it to a CompanyDTO, which carries
 * only the company name. An IdsException from the call is logged and formatted by
 * Utility.PrepareExceptions and rethrown as a plain Exception holding that text; other exceptions
 * pass through unchanged.
 */
using AutoMapper;
using Intuit.Ipp.Data;
using Intuit.Ipp.Exception;
using QuickBooksOnline.DTO;
using QuickBooksOnline.Helpers;
using QuickBooksOnline.Services.Implementations;
using QuickBooksOnline.Services.Interfaces;
using System;
using System.Threading.Tasks;

namespace QuickBooksOnline.Controllers
{
    public class CompanyController
    {
        readonly ICompanyService _companyService;

        #region Constructor

        public CompanyController()
        {
            _companyService = new CompanyService();
        }
        #endregion

        #region Methods

        public async Task<CompanyDTO> GetCompanyAsync()
        {
            try
            {
                var results = await _companyService.GetCompanyAsync();
                var dto = Mapper.Map<CompanyDTO>(results);

                return dto;
            }
            catch (IdsException ex)
            {
                throw new Exception(Utility.PrepareExceptions("Exception when getting accounts: ", ex));
            }
        }

        #endregion
    }
}
