/*
 * Moves a tax return's transaction collections between the TaxReturn entity and TaxReturnDto, and
 * looks up client numbers by tax return ID. MapTransactionsToTaxReturnDto loads every collection
 * for one return, running the service calls in parallel. For many returns,
 * GetTransactionsAndSubClients fetches each kind in one batch and groups the rows into per-kind
 * dictionary fields keyed by TaxReturnID. MapTransactionsAndSubClientsToTaxReturnDto then reads
 * those fields, so the batch call has to run first for its lookups to find the returns.
 * MapTransactionsToTaxReturn converts the DTO collections back to entities, and
 * ResetTransactionIDs zeroes each transaction's TID field.
 */
using AutoMapper;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;
using System.Collections.Generic;
using System.Linq;
using System;
using System.Threading.Tasks;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL;

namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.Core
{
    public abstract partial class TaxReturnService : ITaxReturnService
    {
        /// <summary>
        /// Sets the TID field of each item in every transaction collection on the entity to 0,
        /// changing nothing else.
        /// </summary>
        protected void ResetTransactionIDs(TaxReturn taxReturn)
        {
            // A null collection is replaced by an empty sequence, so a return missing any
            // collection is skipped instead of throwing.
            foreach (var formAppl in taxReturn.FormApplTransactions ?? Enumerable.Empty<FormApplTransaction>())
                formAppl.FormApplTID = 0;
            foreach (var accessCode in taxReturn.PPRAccessCodeTransactions ?? Enumerable.Empty<PPRAccessCodeTransaction>())
                accessCode.AccessCodeTID = 0;
            foreach (var returnStatus in taxReturn.ReturnStatusTransactions ?? Enumerable.Empty<ReturnStatusTransaction>())
                returnStatus.ReturnStatusTID = 0;
            foreach (var status in taxReturn.StatusTransactions ?? Enumerable.Empty<StatusTransaction>())
                status.StatusTID = 0;
            foreach (var taxData in taxReturn.TaxDataTransactions ?? Enumerable.Empty<TaxDataTransaction>())
                taxData.TaxDataTID = 0;
            foreach (var taxLaw in taxReturn.TaxLawTransactions ?? Enumerable.Empty<TaxLawTransaction>())
                taxLaw.TaxLawTID = 0;
            foreach (var accessCode in taxReturn.PPRAccessCodeTransactions ?? Enumerable.Empty<PPRAccessCodeTransaction>())
                accessCode.AccessCodeTID = 0;
        }

        /// <summary>
        /// Builds ID-to-client-number pairs for rows whose TaxReturnID is among the parsed GUIDs
        /// and whose ModuleID equals moduleID. For example, given ["abc", a valid GUID], only the
        /// valid GUID is queried, so the result can hold fewer entries than the input. A null entry
        /// also throws inside Guid.Parse and is dropped. A null list throws at the foreach.
        /// </summary>
        public List<TaxReturnIDMappingDto> GetClientNumbers(List<string> taxReturnIDs, int moduleID)
        {
            var guids = new List<Guid>();
            foreach (var t in taxReturnIDs)
            {
                try
                {
                    // Guid.Parse throws on a bad or null string, and the empty catch swallows
                    // that, so invalid IDs vanish without any signal to the caller.
                    guids.Add(Guid.Parse(t));
                }
                catch (Exception) {}
            }
            // Rows must match both the parsed IDs and moduleID.
            return _taxReturnRepository.GetAll(t => t.Where(a => guids.Contains(a.TaxReturnID)
                                                                   && a.ModuleID == moduleID)
                                                     .Select(s => new TaxReturnIDMappingDto { TaxReturnID = s.TaxReturnID,
                                                                                              ClientNumber = s.ClientNumber })).ToList();
        }

        /// <summary>
        /// Returns string.Empty when taxReturnID does not parse as a GUID. Otherwise it returns
        /// whatever the repository's SingleOrDefault yields for the ClientNumber of the row
        /// matching both the ID and moduleID.
        /// </summary>
        public string GetClientNumber(string taxReturnID, int moduleID)
        {
            // This Guid.Empty start value is never queried: the parse either overwrites it or the
            // catch returns first.
            var taxReturnGUID = Guid.Empty;
            try
            {
                taxReturnGUID = Guid.Parse(taxReturnID);
            }
            catch (Exception) { return string.Empty; }

            return _taxReturnRepository.SingleOrDefault(t => t.Where(a => a.TaxReturnID == taxReturnGUID
                                                                         && a.ModuleID == moduleID)
                                                              .Select(s => s.ClientNumber));
        }

        /// <summary>
        /// Fills seven properties of the given DTO, each from a different service, and returns that
        /// same instance. Parallel.Invoke only returns once every delegate has finished. Because
        /// each delegate writes a different property, no two write the same member. If any call
        /// throws, Parallel.Invoke raises an AggregateException after the rest complete.
        /// </summary>
        protected TaxReturnDto MapTransactionsToTaxReturnDto(TaxReturnDto taxReturnDto) {
            Parallel.Invoke(
                    () => taxReturnDto.SubClients = _subClientService.GetSubClientsByTaxReturnID(taxReturnDto.TaxReturnID),
                    () => taxReturnDto.TaxLawTransactions = _taxLawService.GetAllTaxLawTransactionsByTaxReturnID(taxReturnDto.TaxReturnID),
                    () => taxReturnDto.TaxDataTransactions = _taxDataService.GetAllTaxDataByTaxReturnID(taxReturnDto.TaxReturnID),
                    () => taxReturnDto.StatusTransactions = _statusService.GetAllStatusTransaction(taxReturnDto.TaxReturnID),
                    () => taxReturnDto.FormApplTransactions = _formApplStatusService.GetAllFormApplTransactionsByTaxReturnID(taxReturnDto.TaxReturnID),
                    () => taxReturnDto.ReturnStatusTransactions = _returnStatusTransactionService.GetAllReturnStatusTransactionByTaxReturnID(taxReturnDto.TaxReturnID),
                    () => taxReturnDto.PPRAccessCodeTransactions = _pprAccessCodeService.GetAllPPRTransactionByTaxReturnID(taxReturnDto.TaxReturnID)
                    );

            return taxReturnDto;
        }

        /// <summary>
        /// Unlike MapTransactionsToTaxReturnDto, this makes no service calls. It looks up this
        /// return's ID in the dictionaries that GetTransactionsAndSubClients filled.
        /// GetSubClientsDto yields an empty list when its dictionary is null or lacks the ID.
        /// </summary>
        protected void MapTransactionsAndSubClientsToTaxReturnDto(TaxReturnDto taxReturnDto)
        {
            taxReturnDto.SubClients = GetSubClientsDto(taxReturnDto.TaxReturnID, subClientsSelTRIDsDict);
            taxReturnDto.TaxLawTransactions = GetTaxLawTransactionsDto(taxReturnDto.TaxReturnID, taxLawTransactionsSelTRIDsDict);
            taxReturnDto.FormApplTransactions = GetFormApplTransactionDto(taxReturnDto.TaxReturnID, formApplTransactionsSelTRIDsDict);
            taxReturnDto.TaxDataTransactions = GetTaxDataTransactionsDto(taxReturnDto.TaxReturnID, taxDataTransactionsSelTRIDsDict);
            taxReturnDto.StatusTransactions = GetStatusTransactionsDto(taxReturnDto.TaxReturnID, statusTransactionsSelTRIDsDict);
            taxReturnDto.ReturnStatusTransactions = GetReturnStatusTransactionsDto(taxReturnDto.TaxReturnID, returnStatusTransactionsSelTRIDsDict);
            taxReturnDto.PPRAccessCodeTransactions = GetPPRAccessCodeTransactionsDto(taxReturnDto.TaxReturnID, pprAccessCodeTransactionsSelTRIDsDict);
        }

        protected void MapTransactionsToTaxReturn(TaxReturn taxReturn, TaxReturnDto taxReturnDto)
        {
            // Exits with nothing changed if either side is null, so the ?. operators below never
            // actually meet a null DTO.
            if (taxReturn == null || taxReturnDto == null)
                return;
            
            // Each collection is converted with AutoMapper's static Mapper. SubClients are not
            // copied back to the entity here.
            taxReturn.TaxLawTransactions = Mapper.Map<List<TaxLawTransaction>>(taxReturnDto?.TaxLawTransactions);
            taxReturn.TaxDataTransactions = Mapper.Map<List<TaxDataTransaction>>(taxReturnDto?.TaxDataTransactions);
            // Status transactions are built item by item through the status service rather than by
            // AutoMapper.
            taxReturn.StatusTransactions = MapStatusTransactions(taxReturnDto);
            taxReturn.FormApplTransactions = Mapper.Map<List<FormApplTransaction>>(taxReturnDto?.FormApplTransactions);
            taxReturn.ReturnStatusTransactions = Mapper.Map<List<ReturnStatusTransaction>>(taxReturnDto?.ReturnStatusTransactions);
            taxReturn.PPRAccessCodeTransactions = Mapper.Map<List<PPRAccessCodeTransaction>>(taxReturnDto?.PPRAccessCodeTransactions);
        }

        /// <summary>
        /// Returns null, not an empty list, when the DTO or its StatusTransactions is null or
        /// empty, so the entity's StatusTransactions ends up null in those cases. Otherwise the
        /// result has one entity per DTO, in the same order.
        /// </summary>
        private List<StatusTransaction> MapStatusTransactions(TaxReturnDto taxReturnDto)
        {
            if (taxReturnDto == null || taxReturnDto.StatusTransactions == null || taxReturnDto.StatusTransactions.Count == 0)
                return null;

            var finalStatusTransactions = new List<StatusTransaction>();
            foreach (var statusTransactionDto in taxReturnDto.StatusTransactions)
            {
                var statusTransaction = _statusService.BuildStatusTransaction(statusTransactionDto);
                finalStatusTransactions.Add(statusTransaction);
            }

            return finalStatusTransactions;
        }

        /// <summary>
        /// Runs seven batch queries for all the given IDs in parallel. Each query's rows are
        /// grouped into a dictionary field keyed by TaxReturnID. For example, three tax-law rows,
        /// two for return A and one for B, become {A: [2 items], B: [1 item]}. The fields stay set
        /// on the instance until the next call replaces them.
        /// </summary>
        protected void GetTransactionsAndSubClients(List<Guid> taxReturnIDs)
        {
            Parallel.Invoke(
                () => { var subClientDtoList = _subClientService.GetSubClientsByTaxReturnIDs(taxReturnIDs);
                        // If a service returns null, the ?. leaves the dictionary field null
                        // rather than empty, and the lookup helpers have to handle that.
                        subClientsSelTRIDsDict = subClientDtoList?.GroupBy(t => t.TaxReturnID)
                                                                  .ToDictionary(k => k.Key, v => v.ToList()); },
                () => { var taxLawTransactionDtoList = _taxLawService.GetAllTaxLawTransactionsByTaxReturnIDs(taxReturnIDs);
                        taxLawTransactionsSelTRIDsDict = taxLawTransactionDtoList?.GroupBy(t => t.TaxReturnID)
                                                                                 .ToDictionary(k => k.Key, v => v.ToList());},
                () => { var taxDataTransactionDtoList = _taxDataService.GetAllTaxDataByTaxReturnIDs(taxReturnIDs);
                    taxDataTransactionsSelTRIDsDict = taxDataTransactionDtoList?.GroupBy(t => t.TaxReturnID)
                                                                                .ToDictionary(k => k.Key, v => v.ToList()); },
                () => { var statusTransactionDtoList = _statusService.GetAllStatusTransactionsByTaxReturnIDs(taxReturnIDs);
                    statusTransactionsSelTRIDsDict = statusTransactionDtoList?.GroupBy(t => t.TaxReturnID)
                                                                              .ToDictionary(k => k.Key, v => v.ToList()); },
                () => { var formApplTransactionDtoList = _formApplStatusService.GetAllFormApplTransactionsByTaxReturnIDs(taxReturnIDs);
                    formApplTransactionsSelTRIDsDict = formApplTransactionDtoList?.GroupBy(t => t.TaxReturnID)
                                                                                .ToDictionary(k => k.Key, v => v.ToList()); },
                () => { var returnStatusTransactionDtoList = _returnStatusTransactionService.GetAllReturnStatusTransactionByTaxReturnIDs(taxReturnIDs);
                    returnStatusTransactionsSelTRIDsDict = returnStatusTransactionDtoList?.GroupBy(t => t.TaxReturnID)
                                                                                .ToDictionary(k => k.Key, v => v.ToList()); },
                () => { var pprAccessCodeTransactionDtoList = _pprAccessCodeService.GetAllPPRTransactionByTaxReturnIDs(taxReturnIDs);
                    pprAccessCodeTransactionsSelTRIDsDict = pprAccessCodeTransactionDtoList?.GroupBy(t => t.TaxReturnID)
                                                                                .ToDictionary(k => k.Key, v => v.ToList()); }
                    );
        }

        /// <summary>
        /// Gives back the list stored in the dictionary itself rather than a copy, so edits to the
        /// returned list also change the dictionary entry. A null dictionary or a missing ID yields
        /// a new empty list.
        /// </summary>
        private List<SubClientDto> GetSubClientsDto(Guid taxReturnID, Dictionary<Guid, List<SubClientDto>> subClientsDict)
        {
            var subClientDtoList = new List<SubClientDto>();
            if (subClientsDict == null) return subClientDtoList;

            if (subClientsDict.TryGetValue(taxReturnID, out List<SubClientDto> subClientDtoResult))
            {
                return subClientDtoResult;
            }

            return subClientDtoList;
        }
    }
}
