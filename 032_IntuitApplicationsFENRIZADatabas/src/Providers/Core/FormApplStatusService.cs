/*
 * Reads and writes per-tax-return form application transaction rows, each joined to a lookup row
 * that supplies its ModuleID and FieldIdentifier. Read methods pass a filter-and-projection
 * function to the transaction repository's GetAll, so rows come back already shaped as
 * FormApplTransactionDto. AddOrUpdateFormApplStatusByTaxReturnID works with the same DTO shape. It
 * matches incoming DTOs by FieldIdentifier, inserts the unmatched ones and rewrites the Copies of
 * the matched ones. Lookup and update mapping go through AutoMapper's static Mapper, so its
 * configuration must be set up before these methods run.
 */
using AutoMapper;
using EnumStringValues;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.Core
{
    /// <summary>
    /// Holds no state beyond the two injected repositories, which the constructor stores as given.
    /// </summary>
    public class FormApplStatusService:IFormApplStatusService
    {
        private IFormApplLookupRepository _formapplLookupRepository;
        private IFormApplTransactionRepository _formApplTransactionRepository;
        
        public FormApplStatusService(IFormApplLookupRepository formapplLookupRepository, IFormApplTransactionRepository formApplTransactionRepository)
        {
            _formapplLookupRepository = formapplLookupRepository;
            _formApplTransactionRepository = formApplTransactionRepository;
        }

        #region GetFormApplStatus
        /// <summary>
        /// The projection leaves FormApplTID unset, so callers that need the transaction key should
        /// use the tax-return queries instead.
        /// </summary>
        public List<FormApplTransactionDto> GetAllFormApplTransactionsByModuleID(int moduleID)
        {
            return _formApplTransactionRepository.GetAll(transactions => transactions.Where(w=>w.FormApplLookup.ModuleID == moduleID).Select(s => new FormApplTransactionDto
            {
                FormApplID = s.FormApplID,
                FieldIdentifier = s.FormApplLookup.FieldIdentifier,
                TaxReturnID = s.TaxReturnID,
                Copies = s.Copies
            })).ToList();
        }

        public List<FormApplTransactionDto> GetAllFormApplTransactionsByModuleID(int moduleID,List<string> selectedFields)
        {
            // An empty or null field list yields an empty result rather than every field in the
            // module.
            if (selectedFields == null || selectedFields.Count == 0)
            {
                return new List<FormApplTransactionDto>();
            }
            return _formApplTransactionRepository.GetAll(transactions => transactions.Where(w => w.FormApplLookup.ModuleID == moduleID && selectedFields.Contains(w.FormApplLookup.FieldIdentifier)).Select(s => new FormApplTransactionDto
            {
                FormApplID = s.FormApplID,
                FieldIdentifier = s.FormApplLookup.FieldIdentifier,
                TaxReturnID = s.TaxReturnID,
                Copies = s.Copies
            })).ToList();
        }
        /// <summary>
        /// Unlike the module-only overloads, this projection also fills FormApplTID, so results can
        /// be matched back to stored rows.
        /// </summary>
        public List<FormApplTransactionDto> GetSelectedFormApplTransactionsByModuleID(List<Guid> taxReturnIDs, int moduleID, List<string> selectedFields)
        {
            if (selectedFields == null || selectedFields.Count == 0)
            {
                return new List<FormApplTransactionDto>();
            }
            return _formApplTransactionRepository.GetAll(transactions => transactions.Where(x => taxReturnIDs.Contains(x.TaxReturnID) && x.FormApplLookup.ModuleID == moduleID && selectedFields.Contains(x.FormApplLookup.FieldIdentifier)).Select(s => new FormApplTransactionDto
            {
                TaxReturnID = s.TaxReturnID,
                Copies = s.Copies,
                FieldIdentifier = s.FormApplLookup.FieldIdentifier,
                FormApplID = s.FormApplID,
                FormApplTID = s.FormApplTID
            })).ToList();
        }

        /// <summary>
        /// Example: the tax return has field "A" with Copies 1 and the input holds A with Copies 2
        /// and B with Copies 1. If B is in the module's lookups, A is updated to 2 and B is
        /// inserted with the lookup's FormApplID. If B is not in the lookups, it is silently
        /// skipped.
        /// </summary>
        public void AddOrUpdateFormApplStatusByTaxReturnID(Guid taxReturnID, int moduleID, List<FormApplTransactionDto> formApplTransactionDtos)
        {
            // Existing rows are loaded for every module of the tax return, not just moduleID, and
            // keyed by FieldIdentifier. ToDictionary throws if two of them share a
            // FieldIdentifier.
            var existingTransactions = _formApplTransactionRepository.GetAll(transactions => transactions.Where(t => t.TaxReturnID == taxReturnID).Select(t => new FormApplTransactionDto
            {
                Copies = t.Copies,
                FormApplID = t.FormApplID,
                FormApplTID = t.FormApplTID,
                TaxReturnID = t.TaxReturnID,
                FieldIdentifier = t.FormApplLookup.FieldIdentifier
            })).ToDictionary(k => k.FieldIdentifier, v => v);

            var newTransactions = new List<FormApplTransaction>();
            var modifiedTransactions = new List<FormApplTransaction>();

            // Lookups are limited to the given module, so a new field is only inserted if it
            // belongs to that module.
            var formApplLookups = _formapplLookupRepository.GetAll(f => f.ModuleID == moduleID).ToList();

            if (formApplLookups == null)
            {
                return;
            }

            // ToDictionary throws if the module has two lookups with the same FieldIdentifier.
            var formapplLookupsByFieldId = formApplLookups.ToDictionary(k => k.FieldIdentifier, v => v);

            foreach (var formApplTransactionDto in formApplTransactionDtos)
            {
                if (!existingTransactions.TryGetValue(formApplTransactionDto.FieldIdentifier, out var existingDto))
                {
                    // Add new transaction
                    // Check if FieldIdentifier is valid before adding new transaction
                    if (formapplLookupsByFieldId.TryGetValue(formApplTransactionDto.FieldIdentifier, out var formApplLookup))
                    {
                        // FormApplTID is not set here; only the tax return, copies and the
                        // lookup's FormApplID are supplied.
                        var newTransaction = new FormApplTransaction
                        {
                            TaxReturnID = taxReturnID,
                            Copies = formApplTransactionDto.Copies,
                            FormApplID = formApplLookup.FormApplID
                        };
                        newTransactions.Add(newTransaction);
                    }
                }
                else
                {
                    // Any change in Copies will be updated, eg field changing to unassigned
                    existingDto.Copies = formApplTransactionDto.Copies;
                    // Update existing transaction
                    var existingTransaction = Mapper.Map<FormApplTransaction>(existingDto);
                    modifiedTransactions.Add(existingTransaction);
                }
            }

            // Perform batch add operation for new transactions
            if (newTransactions.Count > 0)
            {
                // Inserts run before updates, each as a single batch call, and either call is
                // skipped when its list is empty.
                _formApplTransactionRepository.AddRange(newTransactions);
            }

            // Perform batch update operation for modified transactions
            if (modifiedTransactions.Count > 0)
            {
                _formApplTransactionRepository.UpdateAll(modifiedTransactions);
            }
        }


        /// <summary>
        /// Returns rows for all modules of the tax return, with FormApplTID filled.
        /// </summary>
        public List<FormApplTransactionDto> GetAllFormApplTransactionsByTaxReturnID(Guid taxReturnId)
        {
            return _formApplTransactionRepository.GetAll(transactions => transactions.Where(x => x.TaxReturnID == taxReturnId).Select(s => new FormApplTransactionDto
            {
                FormApplID = s.FormApplID,
                FieldIdentifier = s.FormApplLookup.FieldIdentifier,
                TaxReturnID = s.TaxReturnID,
                FormApplTID = s.FormApplTID,
                Copies = s.Copies
            })).ToList();
        }

        public List<FormApplTransactionDto> GetAllFormApplTransactionsByTaxReturnIDs(List<Guid> taxReturnIDs)
        {
            // Filters by membership in the given ID list. An empty list matches nothing.
            return _formApplTransactionRepository.GetAll(transactions => transactions.Where(x => taxReturnIDs.Contains(x.TaxReturnID)).Select(s => new FormApplTransactionDto
            {
                FormApplID = s.FormApplID,
                FieldIdentifier = s.FormApplLookup.FieldIdentifier,
                TaxReturnID = s.TaxReturnID,
                FormApplTID = s.FormApplTID,
                Copies = s.Copies
            })).ToList();
        }
        #endregion

        #region GetFormApplLookup
        public List<FormApplLookupDto> GetAllFormApplLookups(int moduleID)
        {
            var formApplLookupTransactions = _formapplLookupRepository.GetAll(f => f.ModuleID == moduleID).ToList();

            // The mapping uses the static AutoMapper configuration from FormApplLookup to
            // FormApplLookupDto.
            return Mapper.Map<List<FormApplLookupDto>>(formApplLookupTransactions);
        }
        #endregion
    }
}
