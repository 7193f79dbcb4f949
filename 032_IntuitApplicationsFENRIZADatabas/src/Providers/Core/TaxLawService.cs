/*
 * Reads and writes tax-law lookup rows (per-module field definitions) and tax-law transaction rows
 * (per-return values for those fields) through two repositories, converting between entities and
 * DTOs. Read methods filter transactions by module, return, field list or any mix of these, and
 * pull FieldIdentifier and ShowCheckMark from each transaction's joined TaxLawLookup. The write
 * path for transactions depends on lookups already existing for the module, because a new
 * transaction gets its TaxLawID from the lookup that has the same FieldIdentifier. ShowCheckMark
 * on the lookup decides whether a transaction stores a check state (IsImpacted) or an Amount.
 */
using AutoMapper;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.Core
{
    public class TaxLawService : ITaxLawService
    {
        /// <summary>
        /// Holds the per-return transaction rows; every query on it reaches the lookup through the
        /// TaxLawLookup navigation.
        /// </summary>
        ITaxLawTransactionRepository _taxLawTransactionRepository;
        /// <summary>
        /// Holds the field definitions for each module, which are matched by ModuleID and
        /// FieldIdentifier.
        /// </summary>
        ITaxLawLookupRepository _taxLawLookupRepository;

        /// <summary>
        /// Both repositories are injected and stored as they are; no method in this class replaces
        /// them.
        /// </summary>
        public TaxLawService(ITaxLawTransactionRepository taxLawTransactionRepository,
            ITaxLawLookupRepository taxLawLookupRepository)
        {
            _taxLawTransactionRepository = taxLawTransactionRepository;
            _taxLawLookupRepository = taxLawLookupRepository;
        }

        /// <summary>
        /// Returns every module transaction across all returns; TaxLawTID is not set on these DTOs,
        /// so callers cannot use the results to update existing rows.
        /// </summary>
        public List<TaxLawTransactionDto> GetAllTaxLawTransactionsByModuleID(int moduleID)
        {
            // The int moduleID is cast to long to compare with the entity's long ModuleID.
            return _taxLawTransactionRepository.GetAll(t => t.Where(w => w.TaxLawLookup.ModuleID == (long)moduleID).Select
                                                           (s => new TaxLawTransactionDto() 
                                                           { TaxLawID = s.TaxLawID, 
                                                             FieldIdentifier = s.TaxLawLookup.FieldIdentifier,
                                                             TaxReturnID = s.TaxReturnID,
                                                             Amount = s.Amount,
                                                             IsImpacted = s.IsImpacted,
                                                             ShowCheckMark = s.TaxLawLookup.ShowCheckMark
                                                             })).ToList();
        }

        /// <summary>
        /// Same projection as the overload above, narrowed to the given FieldIdentifiers.
        /// </summary>
        public List<TaxLawTransactionDto> GetAllTaxLawTransactionsByModuleID(int moduleID, List<string> selectedFields)
        {
            // A null or empty field list returns an empty list without querying, rather than
            // meaning "all fields".
            if (selectedFields == null || selectedFields.Count == 0)
            {
                return new List<TaxLawTransactionDto>();
            }
            return _taxLawTransactionRepository.GetAll(t => t.Where(w => w.TaxLawLookup.ModuleID == (long)moduleID &&
                                                                         selectedFields.Contains(w.TaxLawLookup.FieldIdentifier)).Select
                                                           (s => new TaxLawTransactionDto()
                                                           {
                                                               TaxLawID = s.TaxLawID,
                                                               FieldIdentifier = s.TaxLawLookup.FieldIdentifier,
                                                               TaxReturnID = s.TaxReturnID,
                                                               Amount = s.Amount,
                                                               IsImpacted = s.IsImpacted,
                                                               ShowCheckMark = s.TaxLawLookup.ShowCheckMark
                                                           })).ToList();
        }

        /// <summary>
        /// Projects lookup rows for one module into DTOs, including the version and the
        /// ShowCheckMark flag.
        /// </summary>
        public List<TaxLawLookupDto> GetAllTaxLawLookupByModuleID(int moduleID)
        {
            // ModuleID.Value is read only on rows the filter matched to moduleID, so the nullable
            // column holds a value on every row projected here.
            return _taxLawLookupRepository.GetAll(x => x.Where(t => t.ModuleID == (long)moduleID).
                                                        Select(s => new TaxLawLookupDto()
                                                        {
                                                            TaxLawID = s.TaxLawID,
                                                            TaxLawName = s.TaxLawName,
                                                            TaxLawDescription = s.TaxLawDescription,
                                                            TaxLawVersion = s.TaxLawVersion,
                                                            ModuleID = s.ModuleID.Value,
                                                            ShowCheckMark = s.ShowCheckMark,
                                                            FieldIdentifier = s.FieldIdentifier
                                                        })).ToList();
        }

        /// <summary>
        /// Merges incoming values into a return's transactions for one module: a DTO whose
        /// FieldIdentifier already has a transaction is updated, a DTO with only a matching lookup
        /// is inserted, and any other DTO is skipped without error. It returns true whenever no
        /// exception is thrown.
        /// </summary>
        public bool AddOrUpdateTaxLawTransactionsByTaxReturnID(Guid taxReturnID, int moduleID, List<TaxLawTransactionDto> taxLawTransactionDtos)
        {
            // Keyed by FieldIdentifier across the return's transactions in this module only, so
            // the same identifier used by another module does not collide here.
            var transactionsByReturnId = _taxLawTransactionRepository.GetAll(x => x.Where(t => t.TaxReturnID == taxReturnID &&
                                                                                            t.TaxLawLookup.ModuleID == (long)moduleID).
                                                        Select(t => new TaxLawTransactionDto()
                                                        {
                                                            TaxLawID = t.TaxLawID,
                                                            TaxLawTID = t.TaxLawTID,
                                                            TaxReturnID = t.TaxReturnID,
                                                            IsImpacted = t.IsImpacted,
                                                            Amount = t.Amount,
                                                            FieldIdentifier = t.TaxLawLookup.FieldIdentifier,
                                                            ShowCheckMark = t.TaxLawLookup.ShowCheckMark
                                                        })).ToDictionary(k => k.FieldIdentifier, v=>v);


            // New entities and changed entities are collected separately so each set goes to the
            // repository in one call after the loop.
            var transactionsToBeAdded = new List<TaxLawTransaction>();
            var transactionsToBeUpdated = new List<TaxLawTransaction>();
            // Lookups give the TaxLawID and ShowCheckMark for FieldIdentifiers that do not yet
            // have a transaction on this return.
            var lookupsByModuleId = _taxLawLookupRepository.GetAll(m => m.ModuleID == moduleID).ToList();

            if (lookupsByModuleId == null)
            {
                return true;
            }

            // ToDictionary throws if two lookups in the module share a FieldIdentifier, and the
            // transaction dictionary above behaves the same way.
            var lookupDictionary = lookupsByModuleId.ToDictionary(k => k.FieldIdentifier, v => v);

            foreach (var transactionDto in taxLawTransactionDtos)
            {
                // Existing transactions are found by FieldIdentifier only, because the query above
                // already limited them to this return and module.
                if (!transactionsByReturnId.TryGetValue(transactionDto.FieldIdentifier, out var item))
                {
                    if (lookupDictionary.TryGetValue(transactionDto.FieldIdentifier, out var fieldLookup))
                    {
                        // TaxReturnID comes from the DTO itself, not from the taxReturnID
                        // parameter.
                        var transactionModel = new TaxLawTransaction
                        {
                            TaxLawID = fieldLookup.TaxLawID,
                            TaxReturnID = transactionDto.TaxReturnID
                        };

                        // Only one value is copied, chosen by the lookup. Example: if
                        // ShowCheckMark is true and the DTO has IsImpacted true and Amount 500,
                        // the new row gets IsImpacted true and Amount keeps its default. If
                        // ShowCheckMark is false or null, only the 500 is copied.
                        if (fieldLookup.ShowCheckMark.HasValue && fieldLookup.ShowCheckMark.Value)
                        {
                            transactionModel.IsImpacted = transactionDto.IsImpacted;
                        }
                        else
                        {
                            transactionModel.Amount = transactionDto.Amount;
                        }

                        transactionsToBeAdded.Add(transactionModel);
                    }
                }
                else
                {
                    // Same rule as for inserts, but the flag comes from the existing transaction's
                    // joined lookup, which was copied into the DTO.
                    if(item.ShowCheckMark.HasValue && item.ShowCheckMark.Value)
                    {
                        item.IsImpacted = transactionDto.IsImpacted;
                    }
                    else
                    {
                        item.Amount = transactionDto.Amount;
                    }

                    // The stored DTO carries TaxLawTID, so the mapped entity points at the
                    // existing row; the static Mapper has to be configured for DTO-to-entity
                    // mapping before this runs.
                    var model = Mapper.Map<TaxLawTransaction>(item);
                    transactionsToBeUpdated.Add(model);
                }
            }

            // Empty batches are not sent, so the repository is only called when there is work to
            // do.
            if (transactionsToBeAdded.Count > 0)
            {
                _taxLawTransactionRepository.AddRange(transactionsToBeAdded);
            }

            if(transactionsToBeUpdated.Count > 0)
            {
                _taxLawTransactionRepository.UpdateAll(transactionsToBeUpdated);
            }

            return true;
        }

        /// <summary>
        /// Upserts lookups for a module. When the module has no lookups yet, it bulk-inserts every
        /// DTO. Otherwise it matches each DTO by FieldIdentifier within the module. The method
        /// returns true on both paths.
        /// </summary>
        public bool AddOrUpdateTaxLawLookups(List<TaxLawLookupDto> taxLawLookupDtos, int moduleID)
        {
            var addOrupdateResult = false;
            // This query only decides which path to take; the update path below reloads each
            // lookup one by one.
            var lookups = _taxLawLookupRepository.GetAll(t => t.ModuleID == (long)moduleID).ToList();
            if (lookups == null || lookups.Count == 0)
            {
                // Inserted entities get their ModuleID from the DTO mapping; moduleID itself is
                // not set on them.
                lookups = Mapper.Map<List<TaxLawLookup>>(taxLawLookupDtos);
                _taxLawLookupRepository.AddRange(lookups);
                addOrupdateResult = true;
            }
            else
            {
                var taxLawLookups = Mapper.Map<List<TaxLawLookup>>(taxLawLookupDtos);
                var lookupsToUpdate = new List<TaxLawLookup>();
                foreach(var taxLawLookup in taxLawLookups)
                {
                    // One repository query per incoming DTO, scoped to the module so a
                    // FieldIdentifier that also exists in another module is not matched here.
                    var lookup = _taxLawLookupRepository.SingleOrDefault(t => t.FieldIdentifier == taxLawLookup.FieldIdentifier &&
                                                                              t.ModuleID == (long)moduleID);
                    if(lookup != null)
                    {
                        // Only the descriptive fields, the version and ShowCheckMark are
                        // overwritten; TaxLawID, FieldIdentifier and ModuleID stay as they were
                        // stored.
                        lookup.TaxLawName = taxLawLookup.TaxLawName;
                        lookup.TaxLawDescription = taxLawLookup.TaxLawDescription;
                        lookup.TaxLawVersion = taxLawLookup.TaxLawVersion;
                        lookup.ShowCheckMark = taxLawLookup.ShowCheckMark;
                        lookupsToUpdate.Add(lookup);
                    }
                    else
                    {
                        // Lookups that are new to an existing module are added one at a time,
                        // unlike the batched updates.
                        _taxLawLookupRepository.Add(taxLawLookup);
                    }
                }
                if(lookupsToUpdate.Count > 0)
                {
                    _taxLawLookupRepository.UpdateAll(lookupsToUpdate);
                }
                addOrupdateResult = true;
            }

            return addOrupdateResult;
        }

        /// <summary>
        /// Returns the TaxLawVersion of the module's lookup, or 0 when the module has no lookup, so
        /// callers can treat 0 as "no version stored".
        /// </summary>
        public long GetTaxLawVersion(long moduleID)
        {
            var v = _taxLawLookupRepository.SingleOrDefault(t => t.ModuleID == moduleID);
            if(v != null)
            {
                return v.TaxLawVersion;
            }

            return 0;
        }

        /// <summary>
        /// Returns all transactions for one return across every module, including TaxLawTID so
        /// callers can identify each row.
        /// </summary>
        public List<TaxLawTransactionDto> GetAllTaxLawTransactionsByTaxReturnID(Guid taxReturnID)
        {
            return _taxLawTransactionRepository.GetAll(x => x.Where(t => t.TaxReturnID == taxReturnID).
                                                        Select(s => new TaxLawTransactionDto()
                                                        {
                                                            TaxLawID = s.TaxLawID,
                                                            Amount = s.Amount,
                                                            IsImpacted = s.IsImpacted,
                                                            TaxLawTID = s.TaxLawTID,
                                                            TaxReturnID = s.TaxReturnID,
                                                            ShowCheckMark = s.TaxLawLookup.ShowCheckMark,
                                                            FieldIdentifier = s.TaxLawLookup.FieldIdentifier
                                                        })).ToList();
        }

        /// <summary>
        /// Multi-return form of the method above; an empty ID list matches no rows.
        /// </summary>
        public List<TaxLawTransactionDto> GetAllTaxLawTransactionsByTaxReturnIDs(List<Guid> taxReturnIDs)
        {
            return _taxLawTransactionRepository.GetAll(x => x.Where(t => taxReturnIDs.Contains(t.TaxReturnID)).
                                                        Select(s => new TaxLawTransactionDto()
                                                        {
                                                            TaxLawID = s.TaxLawID,
                                                            Amount = s.Amount,
                                                            IsImpacted = s.IsImpacted,
                                                            TaxLawTID = s.TaxLawTID,
                                                            TaxReturnID = s.TaxReturnID,
                                                            ShowCheckMark = s.TaxLawLookup.ShowCheckMark,
                                                            FieldIdentifier = s.TaxLawLookup.FieldIdentifier
                                                        })).ToList();
        }

        /// <summary>
        /// Combines three filters: the return is in taxReturnIDs, the lookup belongs to moduleID,
        /// and the FieldIdentifier is in selectedFields. An empty field list returns an empty
        /// result without querying, the same as the single-module overload.
        /// </summary>
        public List<TaxLawTransactionDto> GetSelectedTaxLawTransactionsByModuleID(List<Guid> taxReturnIDs, int moduleID, List<string> selectedFields)
        {
            if (selectedFields == null || selectedFields.Count == 0)
            {
                return new List<TaxLawTransactionDto>();
            }
            else
            {
                return _taxLawTransactionRepository.GetAll(t => t.Where(w => taxReturnIDs.Contains(w.TaxReturnID) && 
                                                                             w.TaxLawLookup.ModuleID == (long)moduleID && 
                                                                             selectedFields.Contains(w.TaxLawLookup.FieldIdentifier)).Select
                                                              (s => new TaxLawTransactionDto()
                                                               {
                                                                  TaxLawID = s.TaxLawID,
                                                                  Amount = s.Amount,
                                                                  IsImpacted = s.IsImpacted,
                                                                  TaxLawTID = s.TaxLawTID,
                                                                  TaxReturnID = s.TaxReturnID,
                                                                  ShowCheckMark = s.TaxLawLookup.ShowCheckMark,
                                                                  FieldIdentifier = s.TaxLawLookup.FieldIdentifier
                                                               })).ToList();
            }
        }
    }
}
