/*
 * Fetches the account list from the account service and maps it to AccountDTO objects with
 * AutoMapper's static Mapper, which must already hold the needed maps. An IdsException is rethrown
 * as a plain Exception whose message Utility.PrepareExceptions has formatted and logged.
 */
using AutoMapper;
using Intuit.Ipp.Exception;
using QuickBooksOnline.DTO;
using QuickBooksOnline.Helpers;
using QuickBooksOnline.Services.Implementations;
using QuickBooksOnline.Services.Interfaces;
using System;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace QuickBooksOnline.Controllers
{
    public class AccountController
    {
        readonly IAccountService _accountService;

        #region Constructor

        public AccountController()
        {
            _accountService = new AccountService();
        }
        #endregion Constructor

        #region Methods

        public async Task<List<AccountDTO>> GetAccountsAsync()
        {
            try
            {
                var results = await _accountService.GetAccountsAsync();
                var dtos = Mapper.Map<List<AccountDTO>>(results);

                return dtos;
            }
            catch (IdsException ex)
            {
                // Only the formatted text survives: the new Exception does not keep the
                // IdsException as its inner exception.
                throw new Exception(Utility.PrepareExceptions("Exception when getting accounts: ", ex));
            }
        }

        #endregion Methods
    }
}
