/*
 * Maps tax returns between DTOs and entities with AutoMapper's static Mapper and reads or writes
 * them through the tax return repository, and leaves bulk, complete and delete-by-client
 * operations to derived classes. The existence checks return a dictionary holding every requested
 * key, with true for keys found in the module and false for the rest. Derived classes get two
 * protected helpers. One deletes every transaction row of a return, and then the return itself,
 * through a caller-supplied unit of work. The other loads one module's transactions into fields
 * grouped by tax return ID, and each call replaces what the previous call loaded.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using AutoMapper;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using Intuit.Applications.FENRIZA.DatabaseService.Enums;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;

namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.Core
{
    public abstract partial class TaxReturnService : ITaxReturnService
    {
        /// <summary>
        /// Collaborators are assigned once in the constructor and never replaced; the constructor
        /// does no null checks, so a missing dependency only fails when a method uses it.
        /// </summary>
        private ITaxReturnRepository _taxReturnRepository;
        private ITaxLawService _taxLawService;
        private IFormApplStatusService _formApplStatusService;
        private ITaxDataService _taxDataService;
        private IStatusService _statusService;
        private IReturnStatusTransactionService _returnStatusTransactionService;
        private ISubClientService _subClientService;
        private IPPRAccessCodeService _pprAccessCodeService;

        /// <summary>
        /// Filled by GetTaxReturnTransactionData with one module's transactions, keyed by
        /// TaxReturnID; a return that has no transactions of a kind has no entry in that
        /// dictionary.
        /// </summary>
        private Dictionary<Guid, List<TaxLawTransactionDto>> taxLawTransactionsDict;
        private Dictionary<Guid, List<FormApplTransactionDto>> formApplTransactionDict;
        private Dictionary<Guid, List<TaxDataTransactionDto>> taxDataTransactionDict;
        private Dictionary<Guid, List<StatusTransactionDto>> statusTransactionDict;
        private Dictionary<Guid, List<ReturnStatusTransactionDto>> returnStatusTransactionDict;
        private Dictionary<Guid, List<SubClientDto>> subClientsSelTRIDsDict; 

        private Dictionary<Guid, List<TaxLawTransactionDto>> taxLawTransactionsSelTRIDsDict;
        private Dictionary<Guid, List<TaxDataTransactionDto>> taxDataTransactionsSelTRIDsDict;
        private Dictionary<Guid, List<StatusTransactionDto>> statusTransactionsSelTRIDsDict;
        private Dictionary<Guid, List<FormApplTransactionDto>> formApplTransactionsSelTRIDsDict;
        private Dictionary<Guid, List<ReturnStatusTransactionDto>> returnStatusTransactionsSelTRIDsDict;
        private Dictionary<Guid, List<PPRAccessCodeTransactionDto>> pprAccessCodeTransactionsSelTRIDsDict;

        private Dictionary<Guid, List<TaxLawTransactionDto>> taxLawTransactionsSelTRIDsWithSelFieldsDict;
        private Dictionary<Guid, List<TaxDataTransactionDto>> taxDataTransactionsSelTRIDsWithSelFieldsDict;
        private Dictionary<Guid, List<StatusTransactionDto>> statusTransactionsSelTRIDsWithSelFieldsDict;
        private Dictionary<Guid, List<FormApplTransactionDto>> formApplTransactionsSelTRIDsWithSelFieldsDict;
        private Dictionary<Guid, List<ReturnStatusTransactionDto>> returnStatusTransactionsSelTRIDsWithSelFieldsDict;
        private Dictionary<Guid, List<PPRAccessCodeTransactionDto>> pprAccessCodeTransactionsSelTRIDsWithSelFieldsDict;

        public TaxReturnService(ITaxReturnRepository taxReturnRepository,
                                ITaxLawService taxLawService,
                                IFormApplStatusService formApplStatusService,
                                ITaxDataService taxDataService,
                                IStatusService statusService,
                                IReturnStatusTransactionService returnStatusTransactionService,
                                ISubClientService subClientService,
                                IPPRAccessCodeService pprAccessCodeService)
        {
            this._taxReturnRepository = taxReturnRepository;
            this._taxLawService = taxLawService;
            this._formApplStatusService = formApplStatusService;
            this._taxDataService = taxDataService;
            this._statusService = statusService;
            this._returnStatusTransactionService = returnStatusTransactionService;
            this._subClientService = subClientService;
            this._pprAccessCodeService = pprAccessCodeService;
        }

        /// <summary>
        /// Returns null without touching the repository when mapping yields null; otherwise the
        /// result is mapped from the entity that Add returns, so any values the repository sets on
        /// it appear in the DTO.
        /// </summary>
        public virtual TaxReturnDto AddTaxReturn(TaxReturnDto taxReturnDto)
        {
            var taxReturn = Mapper.Map<TaxReturn>(taxReturnDto);
            if (taxReturn == null) return null;

            taxReturn = _taxReturnRepository.Add(taxReturn);

            return Mapper.Map<TaxReturnDto>(taxReturn);
        }

        public bool DoesTaxReturnExist(string clientNumber, int moduleID)
        {
            // Both conditions must match, so the same client number in another module does not
            // count as existing.
            return _taxReturnRepository.Exists(t => t.ClientNumber == clientNumber && t.ModuleID == moduleID);
        }

        public Dictionary<string, bool> DoesTaxReturnExistByClientNumberList(List<string> clientNumbers, int moduleID)
        {
            // Found client numbers are mapped to true; ToDictionary throws if two returns in the
            // module share a client number. Example: clientNumbers ["A","B"] with only A stored
            // gives {A:true}, and the loop below then adds B:false.
            var clientNumberResult = _taxReturnRepository.GetAll(t => 
                                                                    clientNumbers.Contains(t.ClientNumber) 
                                                                    && t.ModuleID == moduleID)
                                                                .Select(s => s.ClientNumber)
                                                                .ToDictionary(k => k, v => true);

            if (clientNumberResult == null) return new Dictionary<string, bool>();

            // Requested client numbers the query did not find are added as false; a client number
            // listed twice is added once, because the second pass sees the key the first added.
            foreach(var clientNumber in clientNumbers)
            {
                if (!clientNumberResult.ContainsKey(clientNumber) || clientNumberResult == null)
                    clientNumberResult.Add(clientNumber, false);
            }

            return clientNumberResult;
        }

        public Dictionary<Guid, bool> DoesTaxReturnExistUsingTaxReturnID(List<string> taxReturnIDs, int moduleID)
        {
            // Guid.Parse runs before any query, so one malformed or null ID throws and nothing is
            // looked up.
            var taxReturnGuids = taxReturnIDs.ConvertAll(Guid.Parse);

            var taxReturnIDResult = _taxReturnRepository.GetAll(t => taxReturnGuids.Contains(t.TaxReturnID) 
                                                                    && t.ModuleID == moduleID)
                                                                    .Select(s => s.TaxReturnID)
                                                                    .ToDictionary(k => k, v => true);

            if (taxReturnIDResult == null) return new Dictionary<Guid, bool>();

            // Fills in false for IDs not found in the module, the same way as the client-number
            // version, and duplicate IDs are added only once.
            foreach(var taxReturnID in taxReturnGuids)
            {
                if (!taxReturnIDResult.ContainsKey(taxReturnID))
                    taxReturnIDResult.Add(taxReturnID, false);
            }

            return taxReturnIDResult;
        }

        public TaxReturnDto GetTaxReturnByClientNumber(string clientNumber, int moduleID)
        {
            // SingleOrDefault gives null when no return matches and throws when more than one
            // return in the module has this client number.
            var taxReturn = _taxReturnRepository.SingleOrDefault(a => a.ClientNumber == clientNumber
                                                                      && a.ModuleID == moduleID);
            if (taxReturn == null) return null;

            return Mapper.Map<TaxReturnDto>(taxReturn);
        }

        public void UpdateTaxReturn(TaxReturnDto taxReturnDto)
        {
            var taxReturn = Mapper.Map<TaxReturn>(taxReturnDto);
            // A null mapping result makes the update a silent no-op instead of an error.
            if (taxReturn == null) return;

            _taxReturnRepository.Update(taxReturn);            
        }

        /// <summary>
        /// Implemented by derived classes; the overloads that take selectedFieldTypeDict receive a
        /// list of strings for each FieldType.
        /// </summary>
        public abstract void AddTaxReturns(List<TaxReturnDto> taxReturnDtos);

        public abstract List<TaxReturnDto> GetAllTaxReturnsByModuleID(int moduleID);

        public abstract List<TaxReturnDto> GetAllTaxReturnsByModuleID(int moduleID,
                                                                Dictionary<FieldType, List<string>> selectedFieldTypeDict);

        public abstract List<TaxReturnDto> GetSelectedTaxReturnsByModuleID(List<string> clientNumbers,
                                                                    int moduleID,
                                                                    Dictionary<FieldType, List<string>> selectedFieldTypeDict,
                                                                    bool includeTransactionData);

        public abstract TaxReturnDto GetCompleteTaxReturnByClientNumber(string clientNumber, int moduleID);

        public abstract List<TaxReturnDto> GetCompleteTaxReturnsByClientNumbers(List<string> clientNumbers, int moduleID);

        public abstract void DeleteTaxReturnByClientNumber(string clientNumber, int moduleID);

        public abstract void DeleteTaxReturnsByClientNumbers(List<string> clientNumbers, int moduleID);

        public abstract List<TaxReturnDto> GetAllTaxReturnsWithoutTransactions(int moduleID);

        public abstract List<TaxReturnDto> GetAllTaxReturnsWithoutTransactions(int moduleID,
                                                                                 Dictionary<FieldType, List<string>> selectedFieldTypeDict);

        /// <summary>
        /// Transaction rows of every kind are deleted before the TaxReturn row, so no row that
        /// references the return is left when the return itself is removed; all deletes go through
        /// the same unitOfWork the caller passes in.
        /// </summary>
        protected void DeleteTaxReturnTransactions(Guid taxReturnID, GenericUnitOfWork unitOfWork)
        {
            unitOfWork.AppExpDataRepository.Delete(a => a.TaxReturnID == taxReturnID);
            unitOfWork.FormApplTransactionRepository.DeleteRange(f => f.TaxReturnID == taxReturnID);
            unitOfWork.PPRAccessCodeTransactionRepository.DeleteRange(p => p.TaxReturnID == taxReturnID);
            unitOfWork.ReturnStatusTransactionRepository.DeleteRange(r => r.TaxReturnID == taxReturnID);
            unitOfWork.StatusTransactionRepository.DeleteRange(s => s.TaxReturnID == taxReturnID);
            unitOfWork.TaxDataTransactionRepository.DeleteRange(t => t.TaxReturnID == taxReturnID);
            unitOfWork.TaxLawTransactionRepository.DeleteRange(t => t.TaxReturnID == taxReturnID);
            unitOfWork.TaxReturnRepository.Delete(t => t.TaxReturnID == taxReturnID);
        }

        /// <summary>
        /// Loads five transaction kinds for the module and groups each by TaxReturnID. Example: tax
        /// law transactions t1 and t2 for return X and t3 for Y give {X:[t1,t2], Y:[t3]}.
        /// Sub-client and PPR access code transactions are not loaded here.
        /// </summary>
        protected void GetTaxReturnTransactionData(int moduleID)
        {
            var taxLawTransactions = _taxLawService.GetAllTaxLawTransactionsByModuleID(moduleID);
            taxLawTransactionsDict = taxLawTransactions.GroupBy(t => t.TaxReturnID)
                                                        .ToDictionary(k => k.Key, v => v.ToList());

            var formAppltransactions = _formApplStatusService.GetAllFormApplTransactionsByModuleID(moduleID);
            formApplTransactionDict = formAppltransactions.GroupBy(t => t.TaxReturnID)
                                                            .ToDictionary(k => k.Key, v => v.ToList());

            var taxDataTransactions = _taxDataService.GetAllTaxDataTransactions(moduleID);
            taxDataTransactionDict = taxDataTransactions.GroupBy(t => t.TaxReturnID)
                                                        .ToDictionary(k => k.Key, v => v.ToList());

            var statusTransactions = _statusService.GetAllStatusTransactionsByModuleID(moduleID);
            statusTransactionDict = statusTransactions.GroupBy(t => t.TaxReturnID)
                                                        .ToDictionary(k => k.Key, v => v.ToList());

            // Grouped like the other four, so every return with return-status transactions gets
            // one entry holding all of them.
            var returnStatusTransactions = _returnStatusTransactionService.GetAllReturnStatusTransactions(moduleID);
            returnStatusTransactionDict = returnStatusTransactions.GroupBy(t => t.TaxReturnID)
                                                                    .ToDictionary(k => k.Key, v => v.ToList());
        }
    }
}
