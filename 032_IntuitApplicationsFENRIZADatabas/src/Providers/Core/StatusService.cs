/*
 * Records and reads status values for each tax return, stored as rows that link a tax return to a
 * status lookup and a status value lookup. Writes resolve a status name and integer value to
 * lookup IDs through BuildStatusTransactionDto, which throws when the pair is unknown. They then
 * either create a new row with BuildTransaction or change the value ID and date of the row already
 * stored for that tax return and status name. Reads filter rows by tax return, module or selected
 * status names and project them into DTOs carrying the name, text, value and date taken from the
 * lookups. All state lives behind the injected repositories.
 */
using AutoMapper;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;
using System;
using System.Collections.Generic;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs;
using System.Linq;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;

namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.Core
{
    public class StatusService : IStatusService
    {
        private IStatusLookupRepository _statusLookupRepository;
        /// <summary>
        /// Holds the status rows for each tax return; every read and write in this class goes
        /// through it.
        /// </summary>
        private IStatusTransactionRepository _statusTransactionRepository;
        /// <summary>
        /// Maps a status name plus integer value to its StatusID and StatusValueID; only
        /// BuildStatusTransactionDto queries it.
        /// </summary>
        private IStatusValueLookupRepository _statusValueLookupRepository;

        public StatusService(IStatusLookupRepository statusLookupRepository ,
            IStatusTransactionRepository statusTransactionRepository,
            IStatusValueLookupRepository statusValueLookupRepository)
        {
            _statusLookupRepository = statusLookupRepository;
            _statusTransactionRepository = statusTransactionRepository;
            _statusValueLookupRepository = statusValueLookupRepository;
        }

        public StatusTransactionDto AddOrUpdateStatus(Guid taxReturnId, string statusName, int statusValue)
        {
            // The tax return ID and status name pair identifies the row; every write in this class
            // matches on this same pair.
            var status = _statusTransactionRepository.SingleOrDefault(x => x.TaxReturnID == taxReturnId && x.StatusLookup.StatusName == statusName);
            // Resolved before any write, so an unknown name and value pair throws and leaves
            // storage untouched; the returned DTO carries this lookup's timestamp, not the stored
            // row's date.
            StatusTransactionDto existingStatus = BuildStatusTransactionDto(taxReturnId, statusName, statusValue);

            if (status == null)
            {
                status = BuildTransaction(taxReturnId, existingStatus.StatusID, existingStatus.StatusValueID);

                if (status != null)
                {
                    _statusTransactionRepository.Add(status);
                }
            }
            else
            {
                // Only the value ID and date change on update; StatusID stays as it is, because
                // the row was found by that status name.
                status.StatusValueID = existingStatus.StatusValueID;
                status.StatusDate = DateTime.UtcNow;
                _statusTransactionRepository.Update(status);
            }
            return existingStatus;
        }

        public void AddStatusTransactions(List<StatusTransactionDto> statusTransactionDtos)
        {
            // Null or empty input does nothing, so AddRange is never reached with an empty batch.
            if (statusTransactionDtos == null || statusTransactionDtos.Count == 0)
                return;

            List<StatusTransaction> statusTransactions = new List<StatusTransaction>();

            foreach (var statusTransactionDto in statusTransactionDtos)
            {
                // Existence is checked against stored rows only, so two DTOs with the same tax
                // return and status name in one call, neither stored yet, would both be queued as
                // new.
                var existing = _statusTransactionRepository.SingleOrDefault(x => x.TaxReturnID == statusTransactionDto.TaxReturnID && x.StatusLookup.StatusName == statusTransactionDto.StatusName);
                // BuildStatusTransaction repeats this lookup itself and returns either the
                // existing row carrying the new values or a fresh entity.
                var statusTransaction = BuildStatusTransaction(statusTransactionDto);

                if (existing == null)
                {
                    statusTransactions.Add(statusTransaction);
                }
                else
                {
                    // Existing rows are updated one at a time as they are met, before any new row
                    // is added.
                    _statusTransactionRepository.Update(statusTransaction);
                }
            }
            // All new rows are handed over in one AddRange call, after every DTO has been resolved.
            _statusTransactionRepository.AddRange(statusTransactions);
        }

        public StatusTransaction BuildStatusTransaction(StatusTransactionDto statusTransactionDto)
        {
            var status = _statusTransactionRepository.SingleOrDefault(x => x.TaxReturnID == statusTransactionDto.TaxReturnID && x.StatusLookup.StatusName == statusTransactionDto.StatusName);
            // StatusValue is converted to int to match the value lookup; if no StatusValueLookup
            // row has this name and value, this throws and nothing is built.
            StatusTransactionDto existingStatus = BuildStatusTransactionDto(statusTransactionDto.TaxReturnID, statusTransactionDto.StatusName, Convert.ToInt32(statusTransactionDto.StatusValue));

            // When a row already exists, the DTO's value and date are applied to it.
            if (status == null)
            {
                status = BuildTransaction(statusTransactionDto.TaxReturnID, existingStatus.StatusID, existingStatus.StatusValueID);
            }
            else
            {
                status.StatusValueID = existingStatus.StatusValueID;
            }
            // A DTO without a date gets the current UTC time; otherwise the caller's date is kept,
            // for new and existing rows alike.
            if (statusTransactionDto.StatusDate == null)
            {
                status.StatusDate = DateTime.UtcNow;
            }
            else
            {
                status.StatusDate = statusTransactionDto.StatusDate;
            }
            // Nothing is saved here; AddStatusTransactions is the caller in this class that passes
            // the result to AddRange or Update.
            return status;
        }

        public List<StatusTransactionDto> GetAllStatusTransaction(Guid taxReturnId)
        {
            // The name comes from StatusLookup and the text and value from StatusValueLookup;
            // StatusID and StatusValueID stay unset in these DTOs, and TaxReturnID is copied from
            // the argument.
            return _statusTransactionRepository.GetAll(t => t.Where(x => x.TaxReturnID == taxReturnId).Select(s => new StatusTransactionDto
            {
                StatusDate = s.StatusDate,
                StatusName = s.StatusLookup.StatusName,
                StatusText = s.StatusValueLookup.StatusText,
                StatusValue = s.StatusValueLookup.StatusValue,
                TaxReturnID = taxReturnId
            })).ToList();
        }

        public List<StatusTransactionDto> GetAllStatusTransactionsByTaxReturnIDs(List<Guid> taxReturnIDs)
        {
            // A row matches when its tax return ID is in the list, so an empty list yields no
            // rows; TaxReturnID is read from each row because several returns can appear.
            return _statusTransactionRepository.GetAll(t => t.Where(x => taxReturnIDs.Contains(x.TaxReturnID)).Select(s => new StatusTransactionDto
            {
                StatusDate = s.StatusDate,
                StatusName = s.StatusLookup.StatusName,
                StatusText = s.StatusValueLookup.StatusText,
                StatusValue = s.StatusValueLookup.StatusValue,
                TaxReturnID = s.TaxReturnID
            })).ToList();
        }

        public List<StatusTransactionDto> GetAllStatusTransactionsByModuleID(int moduleID)
        {
            // Filters through the TaxReturn navigation's ModuleID, returning every status of every
            // tax return in that module.
            return _statusTransactionRepository.GetAll(t => t.Where(x => x.TaxReturn.ModuleID == moduleID).Select(s => new StatusTransactionDto
            {
                StatusDate = s.StatusDate,
                StatusName = s.StatusLookup.StatusName,
                StatusText = s.StatusValueLookup.StatusText,
                StatusValue = s.StatusValueLookup.StatusValue,
                TaxReturnID = s.TaxReturn.TaxReturnID
            })).ToList();
        }

        public List<StatusTransactionDto> GetAllStatusTransactionsByModuleID(int moduleID, List<string> selectedFields)
        {
            // A null or empty selection returns no rows rather than every status, unlike the
            // overload without selectedFields.
            if (selectedFields == null || selectedFields.Count == 0)
            {
                return new List<StatusTransactionDto>(); 
            }

            // A row is kept only when its tax return belongs to the module and its status name
            // appears in selectedFields.
            return _statusTransactionRepository.GetAll(t => t.Where(x => x.TaxReturn.ModuleID == moduleID && selectedFields.Contains(x.StatusLookup.StatusName))
                      .Select(s => new StatusTransactionDto
                      {
                          StatusDate = s.StatusDate,
                          StatusName = s.StatusLookup.StatusName,
                          StatusText = s.StatusValueLookup.StatusText,
                          StatusValue = s.StatusValueLookup.StatusValue,
                          TaxReturnID = s.TaxReturn.TaxReturnID
                      })).ToList();
        }

        public StatusTransactionDto GetStatusTransaction(Guid taxReturnId, string statusName)
        {
            // Uses the repository's SingleOrDefault overload that takes a query shape, so the
            // projection runs inside the query and a DTO comes back instead of an entity.
            return _statusTransactionRepository.SingleOrDefault(t => t.Where(x => x.TaxReturnID == taxReturnId && x.StatusLookup.StatusName == statusName).Select(s => new StatusTransactionDto
            {
                StatusDate = s.StatusDate,
                StatusName = s.StatusLookup.StatusName,
                StatusText = s.StatusValueLookup.StatusText,
                StatusValue = s.StatusValueLookup.StatusValue,
                TaxReturnID = taxReturnId
            }));
        }

        /// <summary>
        /// Creates a new entity stamped with the current UTC time; it is not added to the
        /// repository here.
        /// </summary>
        private StatusTransaction BuildTransaction(Guid taxreturnID, long statusID, long statusValueID)
        {
            return new StatusTransaction
            {
                TaxReturnID = taxreturnID,
                StatusID = statusID,
                StatusValueID = statusValueID,
                StatusDate = DateTime.UtcNow
            };
        }

        private StatusTransactionDto BuildStatusTransactionDto(Guid taxreturnID, string statusName, int statusValue)
        {
            // Matches on both status name and integer value, yielding StatusID and StatusValueID
            // together; for example, a name with value 2 matches only that name's value row whose
            // StatusValue is 2.
            var status = _statusValueLookupRepository.SingleOrDefault(t => t.Where(x => x.StatusLookup.StatusName == statusName && x.StatusValue == statusValue).Select(s => new StatusTransactionDto
            {
                StatusDate = DateTime.UtcNow,
                StatusName = s.StatusLookup.StatusName,
                StatusText = s.StatusText,
                StatusValue = s.StatusValue,
                TaxReturnID = taxreturnID,
                StatusValueID = s.StatusValueID,
                StatusID = s.StatusID
            }));

            if (status == null)
            {
                // A missing name and a missing value both end here with the same message, so
                // callers cannot tell which lookup lacked a row.
                throw new Exception("No records in StatusLookup or StatusValueLookup.");
            }
            return status;
        }

        public List<StatusTransactionDto> GetSelectedStatusTransactionsByModuleID(List<Guid> taxReturnIDs, int moduleID, List<string> selectedFields)
        {
            // Same empty-selection rule as the module overload: no selected names means no rows.
            if (selectedFields == null || selectedFields.Count == 0)
            {
                return new List<StatusTransactionDto>();
            }

            // A row must pass all three filters, so an empty taxReturnIDs list also returns
            // nothing.
            return _statusTransactionRepository.GetAll(t => t.Where(x => x.TaxReturn.ModuleID == moduleID && taxReturnIDs.Contains(x.TaxReturnID) && selectedFields.Contains(x.StatusLookup.StatusName))
                      .Select(s => new StatusTransactionDto
                      {
                          StatusDate = s.StatusDate,
                          StatusName = s.StatusLookup.StatusName,
                          StatusText = s.StatusValueLookup.StatusText,
                          StatusValue = s.StatusValueLookup.StatusValue,
                          TaxReturnID = s.TaxReturnID
                      })).ToList();
        }
    }
}
