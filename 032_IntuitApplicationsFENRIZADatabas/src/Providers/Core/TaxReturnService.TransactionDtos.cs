/*
 * Looks up each tax return's transaction lists in dictionaries keyed by tax return ID, and answers
 * two per-module queries against the tax return repository. The six private lookups share one
 * shape. A null dictionary or a missing ID yields a fresh empty list, so callers can iterate the
 * result without null checks. GetNextAutoClientNumber reads every client number in a module, takes
 * the largest numeric one and returns the next value, or -1 once the range is used up.
 * GetTaxReturnsCount hands a module filter to the repository's Count.
 */
using AutoMapper;
using System;
using System.Collections.Generic;
using System.Linq;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
using Intuit.Applications.FENRIZA.DatabaseService.Providers.Core;
using log4net;
using System.Runtime.CompilerServices;
using System.Collections.Concurrent;

namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.Core
{
    public abstract partial class TaxReturnService : ITaxReturnService
    {
        /// <summary>
        /// Get tax law transaction object
        /// </summary>
        /// <param name="taxReturnID"></param>
        /// <param name="taxLawTransactionsDict"></param>
        /// <returns></returns>
        private List<TaxLawTransactionDto> GetTaxLawTransactionsDto(Guid taxReturnID, Dictionary<Guid, List<TaxLawTransactionDto>> taxLawTransactionsDict)
        {
            List<TaxLawTransactionDto> output = new List<TaxLawTransactionDto>();
            // A null dictionary is treated the same as "no transactions" rather than as an error,
            // so the caller gets an empty list either way.
            if (taxLawTransactionsDict == null) return output;
            List<TaxLawTransactionDto> taxLawTransactionDtos;
            // On a hit, the list stored in the dictionary is itself returned, not a copy, so any
            // change the caller makes to it shows through the dictionary too. On a miss, the new
            // empty list belongs to the caller alone.
            if (taxLawTransactionsDict.TryGetValue(taxReturnID, out taxLawTransactionDtos)) return taxLawTransactionDtos; else return output;
        }
        /// <summary>
        /// Get form application transaction object
        /// </summary>
        /// <param name="taxReturnID"></param>
        /// <param name="formApplTransactionDict"></param>
        /// <returns></returns>
        private List<FormApplTransactionDto> GetFormApplTransactionDto(Guid taxReturnID, Dictionary<Guid, List<FormApplTransactionDto>> formApplTransactionDict)
        {
            List<FormApplTransactionDto> output = new List<FormApplTransactionDto>();
            if (formApplTransactionDict == null) return output;
            List<FormApplTransactionDto> formApplTransactionDtos;
            if (formApplTransactionDict.TryGetValue(taxReturnID, out formApplTransactionDtos)) return formApplTransactionDtos; else return output;
        }
        /// <summary>
        /// Get tax data transaction object
        /// </summary>
        /// <param name="taxReturnID"></param>
        /// <param name="taxDataTransactionsDict"></param>
        /// <returns></returns>
        private List<TaxDataTransactionDto> GetTaxDataTransactionsDto(Guid taxReturnID, Dictionary<Guid, List<TaxDataTransactionDto>> taxDataTransactionsDict)
        {
            List<TaxDataTransactionDto> output = new List<TaxDataTransactionDto>();
            if (taxDataTransactionsDict == null) return output;
            List<TaxDataTransactionDto> taxDataTransactionDtos;
            if (taxDataTransactionsDict.TryGetValue(taxReturnID, out taxDataTransactionDtos)) return taxDataTransactionDtos; else return output;
        }
        /// <summary>
        /// Get status Transactions
        /// </summary>
        /// <param name="taxReturnID"></param>
        /// <param name="statusTransactionDict"></param>
        /// <returns></returns>
        private List<StatusTransactionDto> GetStatusTransactionsDto(Guid taxReturnID, Dictionary<Guid, List<StatusTransactionDto>> statusTransactionDict)
        {
            List<StatusTransactionDto> output = new List<StatusTransactionDto>();
            if (statusTransactionDict == null) return output;
            List<StatusTransactionDto> statusTransactionDtos;
            if (statusTransactionDict.TryGetValue(taxReturnID, out statusTransactionDtos)) return statusTransactionDtos; else return output;
        }
        /// <summary>
        /// Get return status Transactions
        /// </summary>
        /// <param name="taxReturnID"></param>
        /// <param name="returnStatusTransactionsDict"></param>
        /// <returns></returns>
        private List<ReturnStatusTransactionDto> GetReturnStatusTransactionsDto(Guid taxReturnID, Dictionary<Guid, List<ReturnStatusTransactionDto>> returnStatusTransactionsDict)
        {
            List<ReturnStatusTransactionDto> output = new List<ReturnStatusTransactionDto>();
            if (returnStatusTransactionsDict == null) return output;
            List<ReturnStatusTransactionDto> returnStatusTransactionDto;
            if (returnStatusTransactionsDict.TryGetValue(taxReturnID, out returnStatusTransactionDto)) return returnStatusTransactionDto; else return output;
        }
        /// <summary>
        /// Same lookup rule as the helpers above, applied to PPR access code transactions: a null
        /// dictionary or an unknown tax return ID gives an empty list.
        /// </summary>
        private List<PPRAccessCodeTransactionDto> GetPPRAccessCodeTransactionsDto(Guid taxReturnID, Dictionary<Guid, List<PPRAccessCodeTransactionDto>> pprAccessCodeTransactionsDict)
        {
            List<PPRAccessCodeTransactionDto> output = new List<PPRAccessCodeTransactionDto>();
            if (pprAccessCodeTransactionsDict == null) return output;
            List<PPRAccessCodeTransactionDto> pprAccessCodeTransactionDto;
            if (pprAccessCodeTransactionsDict.TryGetValue(taxReturnID, out pprAccessCodeTransactionDto)) return pprAccessCodeTransactionDto; else return output;
        }
        #region Public Methods
        /// <summary>
        /// Get the next auto client number for a given module ID
        /// </summary>
        /// <param name="moduleID"></param>
        /// <returns>Next Client Number, 1 if none exist, or -1 if the maximum is reached</returns>
        public int GetNextAutoClientNumber(int moduleID)
        {
            // Note: a more efficient implementation of this would be to get the max client number value
            // from the database instead of having to pull all values across the wire

            var clientNumberList = _taxReturnRepository.GetAll<object>(n => n.Where(t => t.ModuleID == moduleID).Select(t => t.ClientNumber)).Cast<string>().ToList();
            // With no tax returns in the module there is nothing to increment, so numbering starts
            // at 1.
            if (clientNumberList == null || clientNumberList.Count == 0)
                return 1;
            // Client numbers are stored as strings. Any value that does not parse as an int,
            // including null, counts as 0, so it cannot win the maximum. For example, "12", "abc"
            // and "7" give a maximum of 12 and a result of 13, while a module holding only
            // non-numeric values gets 1.
            int clientNumber = clientNumberList.Max(c => { int val; return int.TryParse(c, out val) ? val : 0; });
            // The ceiling keeps issued numbers within eight digits. A maximum of 99999998 still
            // yields 99999999, but once 99999999 is present no larger number is handed out.
            if (clientNumber < 99999999) //max length
                return clientNumber + 1;
            // -1 tells the caller the automatic range is exhausted; it is not meant to be stored
            // as a client number.
            return -1;
        }
        public int GetTaxReturnsCount(int moduleID)
        {
            // Counts every tax return whose ModuleID matches, including those with non-numeric
            // client numbers that GetNextAutoClientNumber treats as 0.
            var count = _taxReturnRepository.Count(x => x.ModuleID == moduleID);
            return count;
        }
        #endregion
    }
}
