/*
 * Stores and reads access-code transaction rows keyed by tax return ID and access code ID,
 * converting between PPRAccessCodeTransactionDto and the PPRAccessCodeTransaction entity. Writes
 * go through AutoMapper: a batch insert that zeroes each row's TID first, and a single upsert that
 * inserts when no row matches and otherwise overwrites only AccessCode. Single reads map one
 * entity back through AutoMapper. The two tax-return queries instead build DTOs inside the
 * function passed to GetAll, so they need no AutoMapper map for that direction.
 */
using AutoMapper;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;
using System;
using System.Collections.Generic;
using System.Linq;
using DTOs = Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using Models = Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;

namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.Core
{
    public class PPRAccessCodeService : IPPRAccessCodeService
    {
        /// <summary>
        /// The only dependency; every method reads or writes through this repository.
        /// </summary>
        private IPPRAccessCodeTransactionRepository _transactionsRepository;

        public PPRAccessCodeService(IPPRAccessCodeTransactionRepository transactionsRepository)
        {
            _transactionsRepository = transactionsRepository;
        }

        public void AddPPRAccessCodeTransactions(List<DTOs.Core.PPRAccessCodeTransactionDto> pprAccessCodeTransactionDtos)
        {
            // Mapping happens before the empty check, so the check below covers both a null result
            // and an input list with no items.
            var pprAccessCodeTransactionModels = Mapper.Map<List<PPRAccessCodeTransaction>>(pprAccessCodeTransactionDtos);

            // Nothing is sent to the repository for an empty batch; for example, passing an empty
            // list returns here without calling AddRange.
            if (pprAccessCodeTransactionModels == null || pprAccessCodeTransactionModels.Count == 0)
                return;

            foreach(var item in pprAccessCodeTransactionModels)
            {
                // Overwrites the TID copied from each DTO, so every row reaches AddRange with a
                // zero TID whatever ID the caller supplied.
                item.AccessCodeTID = 0;
            }

            // The whole batch goes to the repository in one call rather than one Add per row.
            _transactionsRepository.AddRange(pprAccessCodeTransactionModels);
        }


        /// <summary>
        /// Saves access code transaction
        /// </summary>
        /// <param name="accessCodeTransaction"></param>
        /// <returns></returns>
        public bool SaveAccessCodeTransaction(DTOs.Core.PPRAccessCodeTransactionDto accessCodeTransaction)
        {
            bool toRerturn = false;
            // Upsert lookup on the pair TaxReturnID plus AccessCodeID; a match decides between the
            // update and insert branches below.
            var model = _transactionsRepository.SingleOrDefault(x => x.TaxReturnID == accessCodeTransaction.TaxReturnID && x.AccessCodeID == accessCodeTransaction.AccessCodeID);
            //if no model is found, we add a new transction
            if (model == null)
            {
                // New rows take every mapped field from the DTO, including whatever AccessCodeTID
                // it carries, unlike the batch path that zeroes it.
                var newModel = Mapper.Map<PPRAccessCodeTransaction>(accessCodeTransaction);
                _transactionsRepository.Add(newModel);
                toRerturn = true;
            }
            else
            {
                // Only AccessCode is copied onto the stored row; other DTO fields such as
                // AccessCodeTID are ignored on update.
                model.AccessCode = accessCodeTransaction.AccessCode;
                _transactionsRepository.Update(model);
                toRerturn = true;
            }

            // Both branches set the flag to true, so callers get true whenever this method
            // returns.
            return toRerturn;
        }

        /// <summary>
        /// Gets Access code transaction
        /// </summary>
        /// <param name="accessCodeId"></param>
        /// <param name="taxReturnId"></param>
        /// <returns></returns>
        public DTOs.Core.PPRAccessCodeTransactionDto GetAccessCodeTransaction(long accessCodeId, Guid taxReturnId)
        {
            PPRAccessCodeTransactionDto accessCodeDto = null;
            // Same pair lookup as the save path, with the arguments given in the other order.
            var transactionModel = _transactionsRepository.SingleOrDefault(x => x.AccessCodeID == accessCodeId && x.TaxReturnID == taxReturnId);
            if (transactionModel != null)
            {
                accessCodeDto = Mapper.Map<PPRAccessCodeTransactionDto>(transactionModel);
            }
            // Null when no row matches, so callers must check before use.
            return accessCodeDto;
        }

        public List<DTOs.Core.PPRAccessCodeTransactionDto> GetAllPPRTransactionByTaxReturnID(Guid taxReturnID)
        {
            // The Where and Select are passed to GetAll as a function over the rows, and each
            // match is copied field by field into a new DTO rather than through Mapper.
            var pprAccessCodeTransactionModels = 
                _transactionsRepository.GetAll(p => p.Where(x => x.TaxReturnID == taxReturnID)
                                                               .Select(
                                                                       s => new DTOs.Core.PPRAccessCodeTransactionDto()
                                                                       {
                                                                           AccessCode = s.AccessCode,
                                                                           AccessCodeID = s.AccessCodeID,
                                                                           AccessCodeTID = s.AccessCodeTID,
                                                                           TaxReturnID = s.TaxReturnID
                                                                       }
                                                                      )
                                              )
                                       .ToList();
            return pprAccessCodeTransactionModels;
        }

        public List<DTOs.Core.PPRAccessCodeTransactionDto> GetAllPPRTransactionByTaxReturnIDs(List<Guid> taxReturnIDs)
        {
            var pprAccessCodeTransactionModels =
                _transactionsRepository.GetAll(p => p.Where(x => taxReturnIDs.Contains(x.TaxReturnID))
                                                               .Select(
                                                                       s => new DTOs.Core.PPRAccessCodeTransactionDto()
                                                                       {
                                                                           AccessCode = s.AccessCode,
                                                                           AccessCodeID = s.AccessCodeID,
                                                                           AccessCodeTID = s.AccessCodeTID,
                                                                           TaxReturnID = s.TaxReturnID
                                                                       }
                                                                      )
                                              )
                                       .ToList();
            return pprAccessCodeTransactionModels;
        }
    }
}
