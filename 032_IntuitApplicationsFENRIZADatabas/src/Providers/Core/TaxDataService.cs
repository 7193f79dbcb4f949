/*
 * Reads tax data transactions through a repository and writes amounts back for one tax return.
 * Each read projects rows into DTOs that take their field identifier from the linked lookup, and
 * returns them as a list. The read methods filter by module, by tax return IDs, by chosen field
 * identifiers, or by a mix of these. The write path loads the return's existing transactions and
 * the module's lookups into dictionaries keyed by field identifier. It then sorts each incoming
 * DTO into an insert batch or an update batch, and calls the repository once for each non-empty
 * batch. Updates go through AutoMapper's static Mapper, so a mapping from TaxDataTransactionDto to
 * TaxDataTransaction must be configured before that method runs.
 */
using AutoMapper;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;

using System;
using System.Collections.Generic;
using System.Linq;

namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.Core
{
    public class TaxDataService : ITaxDataService
    {
        private ITaxDataLookupRepository _taxDataLookupRepository;
        private ITaxDataTransactionRepository _taxDataTransactionRepository;
        public TaxDataService(
            ITaxDataLookupRepository taxDataLookupRepository,
            ITaxDataTransactionRepository taxDataTransactionRepository
            )
        {
            _taxDataLookupRepository = taxDataLookupRepository;
            _taxDataTransactionRepository = taxDataTransactionRepository;
        }

        /// <summary>
        /// Returns every transaction whose tax return belongs to the module, with no field filter;
        /// this projection leaves TaxDataTID unset.
        /// </summary>
        public List<TaxDataTransactionDto> GetAllTaxDataTransactions(int moduleID) =>
            _taxDataTransactionRepository.GetAll(t => t.Where(x => x.TaxReturn.ModuleID == moduleID)
                .Select(x =>  new TaxDataTransactionDto()
                {
                    TaxDataID = x.TaxDataID,
                    FieldIdentifier = x.TaxDataLookup.FieldIdentifier,
                    TaxReturnID = x.TaxReturnID,
                    Amount = x.Amount
                }))
            .ToList();

        public List<TaxDataTransactionDto> GetAllTaxDataTransactions(int moduleID,List<string> selectedFields)
        {
            // A null or empty field list yields an empty result rather than every field.
            if (selectedFields == null || selectedFields.Count ==0)
                return new List<TaxDataTransactionDto>();
            // Only transactions whose lookup field identifier exactly equals one of the listed
            // names are kept.
            return _taxDataTransactionRepository.GetAll(t => t.Where(x => x.TaxReturn.ModuleID == moduleID && selectedFields.Contains(x.TaxDataLookup.FieldIdentifier))
            .Select(x => new TaxDataTransactionDto()
            {
                TaxDataID = x.TaxDataID,
                FieldIdentifier = x.TaxDataLookup.FieldIdentifier,
                TaxReturnID = x.TaxReturnID,
                Amount = x.Amount
            }))
                .ToList();
        }

        public void AddOrUpdateTaxDataByTaxReturnID(Guid taxReturnID, int moduleID,List<TaxDataTransactionDto> taxDataTransactionDtos)
        {
            // ToDictionary throws if two existing transactions for this return share a field
            // identifier, so at most one row per field per return is assumed. TaxDataTID is copied
            // here so that the entity mapped for an update carries it.
            var taxDataTransactionDict = _taxDataTransactionRepository.GetAll(x => x.Where(t => t.TaxReturnID == taxReturnID)
            .Select( t=> new TaxDataTransactionDto()
            {
                TaxDataID = t.TaxDataID,
                TaxDataTID = t.TaxDataTID,
                FieldIdentifier = t.TaxDataLookup.FieldIdentifier,
                TaxReturnID = t.TaxReturnID,
                Amount = t.Amount
            }))
            .ToDictionary(k => k.FieldIdentifier, v => v);

            var ListTaxDataTransactionsToInsert = new List<TaxDataTransaction>();
            var ListTaxDataTransactionsToUpdate = new List<TaxDataTransaction>();
            var taxDataLookupList = _taxDataLookupRepository.GetAll(f => f.ModuleID == moduleID).ToList();
            if (taxDataLookupList == null) return;
            // Throws if the module has two lookups with the same field identifier.
            var taxDataLookupListDict = taxDataLookupList.ToDictionary(k => k.FieldIdentifier, v => v);

            // Incoming DTOs are matched by FieldIdentifier only; their TaxDataID and TaxReturnID
            // values are ignored.
            foreach (var taxDataTransactionDto in taxDataTransactionDtos)
            {
                //Check if TaxData Transaction Already Existing. If not create a new Transaction.
                TaxDataTransactionDto existingTaxDataTransaction;
                if (!taxDataTransactionDict.TryGetValue(taxDataTransactionDto.FieldIdentifier, out existingTaxDataTransaction))
                {
                    // A field with no lookup in this module is skipped without any error or
                    // record.
                    if (taxDataLookupListDict.TryGetValue(taxDataTransactionDto.FieldIdentifier, out TaxDataLookup taxDataLookup))
                    {
                        // TaxDataID comes from the lookup and TaxReturnID from the method
                        // argument, so each new row is linked to the module's field definition.
                        var taxDataTransaction = new TaxDataTransaction
                        {
                            TaxDataID = taxDataLookup.TaxDataID,
                            TaxReturnID = taxReturnID,
                            Amount = taxDataTransactionDto.Amount
                        };
                        ListTaxDataTransactionsToInsert.Add(taxDataTransaction);
                    }

                }

                else
                {
                    // This changes the DTO stored in the dictionary. If two incoming DTOs name the
                    // same existing field, for example with amounts 10 and 20, two updates are
                    // queued: the first maps 10 and the second maps 20.
                    existingTaxDataTransaction.Amount = taxDataTransactionDto.Amount;
                    var updatedTaxDataTransaction = Mapper.Map<TaxDataTransaction>(existingTaxDataTransaction);                   
                    ListTaxDataTransactionsToUpdate.Add(updatedTaxDataTransaction);
                }
            }
            // Insert in new Data
            if (ListTaxDataTransactionsToInsert.Count > 0)
                _taxDataTransactionRepository.AddRange(ListTaxDataTransactionsToInsert);
            // Update Existing Data with new values
            if (ListTaxDataTransactionsToUpdate.Count > 0)
                _taxDataTransactionRepository.UpdateAll(ListTaxDataTransactionsToUpdate);

        }

        /// <summary>
        /// Unlike the module-based queries, this projection includes TaxDataTID.
        /// </summary>
        public List<TaxDataTransactionDto> GetAllTaxDataByTaxReturnID(Guid taxReturnId)
        {
            return _taxDataTransactionRepository.GetAll(t => t.Where(x => x.TaxReturnID == taxReturnId)
            .Select(x => new TaxDataTransactionDto()
            {
                Amount = x.Amount,
                TaxDataID = x.TaxDataID,
                TaxDataTID = x.TaxDataTID,
                FieldIdentifier = x.TaxDataLookup.FieldIdentifier,
                TaxReturnID = x.TaxReturnID
            })).ToList();
        }

        public List<TaxDataTransactionDto> GetAllTaxDataByTaxReturnIDs(List<Guid> taxReturnIDs)
        {
            // An empty ID list matches no rows.
            return _taxDataTransactionRepository.GetAll(t => t.Where(x => taxReturnIDs.Contains(x.TaxReturnID))
            .Select(x => new TaxDataTransactionDto()
            {
                Amount = x.Amount,
                TaxDataID = x.TaxDataID,
                TaxDataTID = x.TaxDataTID,
                FieldIdentifier = x.TaxDataLookup.FieldIdentifier,
                TaxReturnID = x.TaxReturnID
            })).ToList();
        }


        public List<TaxDataTransactionDto> GetSelectedTaxDataTransactionsByModuleID(List<Guid> taxReturnIDs ,int moduleID , List<string> selectedFields)
        {
            if (selectedFields == null || selectedFields.Count == 0)
                return new List<TaxDataTransactionDto>();

            // A row must meet all three conditions: its return is in the module, its return ID is
            // in the list, and its field is selected. Only the field list is checked for null or
            // empty before the query runs.
            return _taxDataTransactionRepository.GetAll(t => t.Where(x => x.TaxReturn.ModuleID == moduleID && taxReturnIDs.Contains(x.TaxReturnID) && selectedFields.Contains(x.TaxDataLookup.FieldIdentifier))
            .Select(x => new TaxDataTransactionDto()
            {
                Amount = x.Amount,
                TaxDataID = x.TaxDataID,
                TaxDataTID = x.TaxDataTID,
                FieldIdentifier = x.TaxDataLookup.FieldIdentifier,
                TaxReturnID = x.TaxReturnID
            }))
            .ToList();

        }

    }
}
