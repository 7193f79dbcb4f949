/*
 * Reads and writes return status transaction rows through an injected repository and converts
 * between entities and DTOs. Each row is identified by a tax return ID and a return status ID.
 * Some reads build the DTO inside the repository query, while others load entities and convert
 * them with the static AutoMapper Mapper, so that mapping configuration must be set up before
 * those methods run. Writes are upserts: a row matched on both keys gets its initials and update
 * date overwritten, and otherwise a new entity is mapped from the DTO and added.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using AutoMapper;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;

namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.Core
{
    /// <summary>
    /// Return Status Transaction Service to Manipulate Return status tracking information,Insert status Transactions for a given TaxReturnID.
    /// GetAllReturnStatusTransactionByTaxReturnID method fetch the return transaction status details for a TaxReturnID.
    /// </summary>
    public class ReturnStatusTransactionService : IReturnStatusTransactionService
    {
        /// <summary>
        /// Shared by every method. The constructor does not check it, so a null repository only
        /// fails when a method first uses it.
        /// </summary>
        IReturnStatusTransactionRepository _returnStatusRepository;
        public ReturnStatusTransactionService(IReturnStatusTransactionRepository returnStatusRepository)
        {
            _returnStatusRepository = returnStatusRepository;
        }
        /// <summary>
        /// Get all Return Status Transaction details by Tax Return ID.
        /// </summary>
        /// <param name="taxReturnID"></param>
        /// <returns></returns>
        public List<ReturnStatusTransactionDto> GetAllReturnStatusTransactionByTaxReturnID(System.Guid taxReturnID)
        {
            // The filter and the projection go to the repository as one query-shaping function, so
            // only these five fields are copied into each DTO and any other DTO properties keep
            // their defaults.
            return _returnStatusRepository.GetAll<ReturnStatusTransactionDto>(r => r
                .Where(x => x.TaxReturnID == taxReturnID)
                .Select(s => new ReturnStatusTransactionDto()
                {
                    ReturnStatusID = s.ReturnStatusID,
                    ReturnStatusInitals = s.ReturnStatusInitals,
                    ReturnStatusTID = s.ReturnStatusTID,
                    ReturnStatusUpdateDate = s.ReturnStatusUpdateDate,
                    TaxReturnID = s.TaxReturnID
                })).ToList();

        }

        /// <summary>
        /// Get all Return Status Transaction details by Tax Return IDs.
        /// </summary>
        public List<ReturnStatusTransactionDto> GetAllReturnStatusTransactionByTaxReturnIDs(List<System.Guid> taxReturnIDs)
        {
            // Contains is a membership test, so listing the same tax return ID twice does not
            // return its rows twice.
            return _returnStatusRepository.GetAll<ReturnStatusTransactionDto>(r => r
                .Where(x => taxReturnIDs.Contains(x.TaxReturnID))
                .Select(s => new ReturnStatusTransactionDto()
                {
                    ReturnStatusID = s.ReturnStatusID,
                    ReturnStatusInitals = s.ReturnStatusInitals,
                    ReturnStatusTID = s.ReturnStatusTID,
                    ReturnStatusUpdateDate = s.ReturnStatusUpdateDate,
                    TaxReturnID = s.TaxReturnID
                })).ToList();

        }

        public ReturnStatusTransactionDto GetReturnStatusTransaction(Guid taxReturnID, long returnStatusID)
        {
            // The pair of tax return ID and status ID picks out the row. Null is returned when
            // none exists, so callers must check before using the result.
            ReturnStatusTransaction returnStatusTx = _returnStatusRepository.SingleOrDefault(x => x.TaxReturnID == taxReturnID && x.ReturnStatusID == returnStatusID);

            if (returnStatusTx == null)
                return null;

            return Mapper.Map<ReturnStatusTransactionDto>(returnStatusTx);
        }

        public void AddOrUpdateReturnStatusTransactions(Guid taxReturnID, List<ReturnStatusTransactionDto> returnStatusTransactionDtoList)
        {
            // Loads the return's existing rows once and indexes them by status ID, so each DTO is
            // matched with a dictionary lookup instead of a query. ToDictionary throws if two
            // stored rows share a status ID.
            var returnStatusTransactionList = _returnStatusRepository.GetAll(x => x.TaxReturnID == taxReturnID).ToDictionary(k => k.ReturnStatusID, v => v);

            List<ReturnStatusTransaction> newTransactions = new List<ReturnStatusTransaction>();
            List<ReturnStatusTransaction> updateTransactions = new List<ReturnStatusTransaction>();

            foreach (ReturnStatusTransactionDto dto in returnStatusTransactionDtoList)
            {
                ReturnStatusTransaction rstEntity;

                // Only dto.ReturnStatusID is matched, because taxReturnID already scoped the
                // lookup. Example: stored IDs {10, 20} and DTO IDs {20, 30} update 20 and add 30,
                // and 10 is left alone.
                if (returnStatusTransactionList.TryGetValue(dto.ReturnStatusID, out rstEntity))
                {
                    // Only the initials and update date change on an existing row; ReturnStatusTID
                    // and the keys keep their stored values.
                    rstEntity.ReturnStatusInitals = dto.ReturnStatusInitals;
                    rstEntity.ReturnStatusUpdateDate = dto.ReturnStatusUpdateDate;
                    updateTransactions.Add(rstEntity);
                }
                else
                {
                    // New entities take every mapped field from the DTO, including its own
                    // TaxReturnID.
                    newTransactions.Add(Mapper.Map<ReturnStatusTransaction>(dto));
                }
            }
            // The empty check means each batch call runs only when it has at least one entity to
            // add or update.
            if (newTransactions.Count > 0)
                _returnStatusRepository.AddRange(newTransactions);

            if (updateTransactions.Count > 0)
                _returnStatusRepository.UpdateAll(updateTransactions);
        }

        public void AddOrUpdateReturnStatusTransaction(ReturnStatusTransactionDto returnStatusTransactionDto)
        {
            // Single-row form of the upsert above, keyed on the DTO's own tax return ID and status
            // ID.
            ReturnStatusTransaction existingEntity = _returnStatusRepository.SingleOrDefault(x => x.ReturnStatusID == returnStatusTransactionDto.ReturnStatusID && x.TaxReturnID == returnStatusTransactionDto.TaxReturnID);

            if (existingEntity != null)
            {
                existingEntity.ReturnStatusInitals = returnStatusTransactionDto.ReturnStatusInitals;
                existingEntity.ReturnStatusUpdateDate = returnStatusTransactionDto.ReturnStatusUpdateDate;
                _returnStatusRepository.Update(existingEntity);
                // Returning here keeps an existing row from also being added as a new one.
                return;
            }

            _returnStatusRepository.Add(Mapper.Map<ReturnStatusTransaction>(returnStatusTransactionDto));
        }


        public void DeleteReturnStatusTransactions(Guid taxReturnID, List<ReturnStatusTransactionDto> returnStatusTransactionDtoList)
        {
            // A null or empty list deletes nothing.
            if (returnStatusTransactionDtoList == null || returnStatusTransactionDtoList.Count == 0)
                return;

            foreach (ReturnStatusTransactionDto returnStatusDto in returnStatusTransactionDtoList)
            {
                // Issues one Delete per DTO, each matched on that DTO's own status ID and tax
                // return ID.
                _returnStatusRepository.Delete(x => x.ReturnStatusID == returnStatusDto.ReturnStatusID && x.TaxReturnID == returnStatusDto.TaxReturnID);
            }
        }

        /// <summary>
        /// Get all Return Status Transactions for all l;evel1 objects within a module
        /// </summary>
        /// <param name="moduleID"></param>
        /// <returns></returns>
        public List<ReturnStatusTransactionDto> GetAllReturnStatusTransactions(int moduleID)
        {
            List<ReturnStatusTransactionDto> returnStatusTransactionDtoList = new List<ReturnStatusTransactionDto>();

            // Filters through the TaxReturn navigation, so rows are selected by the module of
            // their owning tax return.
            List<ReturnStatusTransaction> rstEntityList = _returnStatusRepository.GetAll(x => x.TaxReturn.ModuleID == moduleID).ToList();

            if (rstEntityList != null && rstEntityList.Count > 0)
            {
                foreach (ReturnStatusTransaction rstEntity in rstEntityList)
                {
                    // Each entity is mapped separately, so the result keeps the repository's
                    // order.
                    returnStatusTransactionDtoList.Add(Mapper.Map<ReturnStatusTransactionDto>(rstEntity));
                }
            }
            return returnStatusTransactionDtoList;
        }

        /// <summary>
        /// Get all Return Status Transactions for all l;evel1 objects within a module.
        /// Only return the specific fields requested.
        /// </summary>
        /// <param name="moduleID"></param>
        /// <param name="selectedFields">Specific fields requested.  Must match valid ReturnStatusIDs</param>
        /// <returns></returns>
        public List<ReturnStatusTransactionDto> GetAllReturnStatusTransactions(int moduleID, List<string> selectedFields)
        {
            List<ReturnStatusTransactionDto> returnStatusTransactionDtoList = new List<ReturnStatusTransactionDto>();
            // Unlike the overload without selectedFields, no requested fields means an empty
            // result, not every row in the module.
            if (selectedFields == null || selectedFields.Count == 0)
                return returnStatusTransactionDtoList;

            // Status IDs are compared as strings, so "42" matches ID 42, but "042" or " 42"
            // matches nothing.
            List<ReturnStatusTransaction> rstEntityList = _returnStatusRepository.GetAll(x => x.TaxReturn.ModuleID == moduleID && selectedFields.Contains(x.ReturnStatusID.ToString())).ToList();

            if (rstEntityList != null && rstEntityList.Count > 0)
            {
                foreach (ReturnStatusTransaction rstEntity in rstEntityList)
                {
                    returnStatusTransactionDtoList.Add(Mapper.Map<ReturnStatusTransactionDto>(rstEntity));
                }
            }
            return returnStatusTransactionDtoList;
        }

        /// <summary>
        /// Get the selected Return Status Transaction details for the given Tax Return IDs within a module.
        /// </summary>
        /// <param name="taxReturnIDs"></param>
        /// <param name="moduleID"></param>
        /// <param name="selectedFields">Specific fields requested.  Must match valid ReturnStatusIDs</param>
        /// <returns></returns>
        public List<ReturnStatusTransactionDto> GetSelectedReturnStatusTransactionsByModuleID(List<Guid> taxReturnIDs, int moduleID, List<string> selectedFields)
        {
            List<ReturnStatusTransactionDto> returnStatusTransactionDtoList = new List<ReturnStatusTransactionDto>();
            if (selectedFields == null || selectedFields.Count == 0)
                return returnStatusTransactionDtoList;

            // A row must pass all three tests: its tax return is in the module, its tax return ID
            // is in the list, and its status ID is one of the selected fields.
            List<ReturnStatusTransaction> rstEntityList = _returnStatusRepository.GetAll(x => x.TaxReturn.ModuleID == moduleID && taxReturnIDs.Contains(x.TaxReturnID) && selectedFields.Contains(x.ReturnStatusID.ToString())).ToList();

            if (rstEntityList != null && rstEntityList.Count > 0)
            {
                foreach (ReturnStatusTransaction rstEntity in rstEntityList)
                {
                    returnStatusTransactionDtoList.Add(Mapper.Map<ReturnStatusTransactionDto>(rstEntity));
                }
            }
            return returnStatusTransactionDtoList;

        }

    }
}
