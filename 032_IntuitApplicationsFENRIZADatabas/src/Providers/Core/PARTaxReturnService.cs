/*
 * Reads, adds, updates and deletes PAR tax returns, converting between TaxReturn entities (with
 * their PARTaxReturn, Organisation, Contact, AppExpData and SubClient children) and
 * PARTaxReturnDto objects. Read methods either load whole entities with eager Includes or run a
 * field-projected selector, then map each row in a Parallel.For that writes into a pre-sized array
 * by index, so the output keeps query order. Base-class transaction loading runs once per call,
 * before the per-return transaction mapping inside the loop. Bulk add and bulk delete work through
 * one GenericUnitOfWork and commit in batches, opening a fresh transaction after each commit.
 */
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using Intuit.Applications.FENRIZA.DatabaseService.Enums;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;
using System;
using System.Collections.Generic;
using System.Data.Entity;
using System.Linq;
using System.Threading.Tasks;

namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.Core
{
    /// <summary>
    /// Overrides the base tax-return service so that every DTO it builds or accepts is a
    /// PARTaxReturnDto carrying the PAR-specific fields, the organisation and its contact, and
    /// sub-clients.
    /// </summary>
    public class PARTaxReturnService : TaxReturnService, IPARTaxReturnService
    {
        /// <summary>
        /// Kept in this class as well as being passed to the base, so the overrides can run their
        /// own queries and reach SqliteDB for a unit of work.
        /// </summary>
        private ITaxReturnRepository _taxReturnRepository;
        /// <summary>
        /// Supplies the SqliteDB used by AddTaxReturns and performs the single-row update in
        /// UpdatePARTaxReturn.
        /// </summary>
        private IPARTaxReturnRepository _parTaxReturnRepository;

        public PARTaxReturnService(ITaxReturnRepository taxReturnRepository,
            IPARTaxReturnRepository parTaxReturnRepository,
            ITaxLawService taxLawService,
            IFormApplStatusService formApplStatusService,
            ITaxDataService taxDataService,
            IStatusService statusService,
            IReturnStatusTransactionService returnStatusTransactionService,
            ISubClientService subClientService,
            IPPRAccessCodeService pprAccessCodeService)
            : base(taxReturnRepository, taxLawService, formApplStatusService, taxDataService, statusService, returnStatusTransactionService, subClientService, pprAccessCodeService)
        {
            this._taxReturnRepository = taxReturnRepository;
            this._parTaxReturnRepository = parTaxReturnRepository;
        }

        /// <summary>
        /// Full-entity read for a module, including transaction data.
        /// </summary>
        public override List<TaxReturnDto> GetAllTaxReturnsByModuleID(int moduleID)
        {
            return GetAllTaxReturns(moduleID, true);
        }

        /// <summary>
        /// Projected read for a module that fetches only the fields listed in
        /// selectedFieldTypeDict, including transaction data.
        /// </summary>
        public override List<TaxReturnDto> GetAllTaxReturnsByModuleID(int moduleID, Dictionary<FieldType, List<string>> selectedFieldTypeDict)
        {
            return GetAllTaxReturns(moduleID, selectedFieldTypeDict, true);
        }

        /// <summary>
        /// Loads every return in the module with its PARTaxReturn, Organisation, Contact and
        /// AppExpData eagerly included, so the parallel mapping below reads navigation properties
        /// without issuing further queries.
        /// </summary>
        private List<TaxReturnDto> GetAllTaxReturns(int moduleID, bool includeTransactions)
        {
            List<TaxReturn> taxReturns = _taxReturnRepository.GetAll(t => t.Where(w => w.ModuleID == moduleID)
                            .Include(i => i.PARTaxReturn)
                            .Include(i => i.PARTaxReturn.Organisation)
                            .Include(i => i.PARTaxReturn.Organisation.Contact)
                            .Include(i => i.AppExpData)
                            .Select(s => s)).ToList();

            if (taxReturns == null)
                return null;

            // The module-wide transaction load runs once, before the loop; the per-return
            // MapTaxReturnTransactionData calls inside the loop come after it, and that order must
            // be kept.
            if (includeTransactions)
                GetTaxReturnTransactionData(moduleID);

            // Each parallel iteration writes only its own slot, so no lock is needed and the list
            // comes back in the same order as taxReturns.
            var taxReturnDtos = new TaxReturnDto[taxReturns.Count];

            Parallel.For(0, taxReturns.Count, (index) =>
            {
                TaxReturn _taxReturn = taxReturns[index];
                PARTaxReturnDto taxReturnDto = MapToPARTaxReturnDto(_taxReturn);

                // PARTaxReturn may be absent, so the null-conditional yields null here instead of
                // throwing.
                taxReturnDto.Organisation = MapOrganisationData(_taxReturn.PARTaxReturn?.Organisation);

                // The contact is mapped only when an organisation DTO exists to hang it on.
                if (taxReturnDto.Organisation != null)
                    taxReturnDto.Organisation.Contact = MapContactData(_taxReturn.PARTaxReturn.Organisation?.Contact);

                taxReturnDto.AppExpData = MapAppExpData(_taxReturn.AppExpData);

                if (includeTransactions)
                    MapTaxReturnTransactionData(taxReturnDto);

                taxReturnDtos[index] = taxReturnDto;
            });

            return taxReturnDtos.ToList();
        }

        /// <summary>
        /// Projected variant: a selector built from the Generic field names is run in the query, so
        /// each row is a GridTaxReturnDto shape that is read below through dynamic.
        /// </summary>
        private List<TaxReturnDto> GetAllTaxReturns(int moduleID, Dictionary<FieldType, List<string>> selectedFieldTypeDict, bool includeTransactions)
        {
            List<object> gridTaxReturnDtos = null;

            // An empty dictionary returns an empty list without querying. A non-empty dictionary
            // must contain a FieldType.Generic entry, or the indexer throws KeyNotFoundException,
            // which reaches the caller wrapped in an AggregateException from Parallel.Invoke.
            if (selectedFieldTypeDict.Count == 0)
                return new List<TaxReturnDto>();

            // The projected query and the transaction load run concurrently. Parallel.Invoke
            // returns only after both have finished, so gridTaxReturnDtos and the transaction data
            // are both in place before the mapping loop starts.
            Parallel.Invoke(() =>
                {
                    var selectExpression = Utilities.BuildSelector<TaxReturn, GridTaxReturnDto>(selectedFieldTypeDict[FieldType.Generic]);
                    gridTaxReturnDtos = _taxReturnRepository.GetAll(t => t.Where(w => w.ModuleID == moduleID)
                                                .Select(selectExpression)).ToList();
                },
                    () =>
                    {
                        if (includeTransactions)
                            GetTaxReturnTransactionData(moduleID, selectedFieldTypeDict);
                    });


            if (gridTaxReturnDtos == null)
                return null;

            var taxReturnDtos = new TaxReturnDto[gridTaxReturnDtos.Count];

            Parallel.For(0, gridTaxReturnDtos.Count, (index) =>
            {
                // Because the row is dynamic, member access and the choice of MapTaxReturnData
                // overload are bound at run time against the projected type.
                dynamic _taxReturn = gridTaxReturnDtos[index];
                PARTaxReturnDto taxReturnDto = new PARTaxReturnDto();

                MapTaxReturnData(_taxReturn, taxReturnDto);
                // MapPARTaxReturnData takes dynamic, so it accepts the projected PARTaxReturn and
                // does nothing when that part is null.
                MapPARTaxReturnData(_taxReturn.PARTaxReturn, taxReturnDto);
                taxReturnDto.AppExpData = MapAppExpData(_taxReturn.AppExpData);
                taxReturnDto.Organisation = MapOrganisationData(_taxReturn.PARTaxReturn?.Organisation);

                if (taxReturnDto.Organisation != null)
                    taxReturnDto.Organisation.Contact = MapContactData(_taxReturn.PARTaxReturn?.Organisation?.Contact);
                taxReturnDtos[index] = taxReturnDto;

                // Transaction mapping happens after the DTO has been stored in its slot; it works
                // on the same object, so the stored entry is still completed.
                if (includeTransactions)
                    MapTaxReturnTransactionData(taxReturnDto);
            });

            return taxReturnDtos.ToList();
        }

        
        /// <summary>
        /// Same full-entity read as GetAllTaxReturnsByModuleID, but both the bulk transaction load
        /// and the per-return transaction mapping are skipped.
        /// </summary>
        public override List<TaxReturnDto> GetAllTaxReturnsWithoutTransactions(int moduleID)
        {
            return GetAllTaxReturns(moduleID, false);
        }

        /// <summary>
        /// Projected read without transactions; the selector query still runs inside
        /// Parallel.Invoke, with the second action doing nothing.
        /// </summary>
        public override List<TaxReturnDto> GetAllTaxReturnsWithoutTransactions(int moduleID, Dictionary<FieldType, List<string>> selectedFieldTypeDict)
        {
            return GetAllTaxReturns(moduleID, selectedFieldTypeDict, false);
        }

        /// <summary>
        /// Fetches one return by client number within a module, with the same eager includes.
        /// Nested parts are converted with Mapper rather than the Map*Data helpers, and
        /// transactions are attached per return without a bulk preload.
        /// </summary>
        public override TaxReturnDto GetCompleteTaxReturnByClientNumber(string clientNumber, int moduleID)
        {
            TaxReturn taxReturn = _taxReturnRepository.SingleOrDefault(x => x.Include(i => i.PARTaxReturn)
                                                                                    .Include(i => i.PARTaxReturn.Organisation)
                                                                                    .Include(i => i.PARTaxReturn.Organisation.Contact)
                                                                                    .Include(i => i.AppExpData)
                                                                                .Where(a => a.ModuleID == moduleID && a.ClientNumber == clientNumber));

            // No match gives null rather than an exception.
            if (taxReturn == null)
                return null;

            PARTaxReturnDto parTaxReturnDto = MapToPARTaxReturnDto(taxReturn);

            parTaxReturnDto.Organisation = Mapper.Map<OrganisationDto>(taxReturn.PARTaxReturn?.Organisation);

            if (parTaxReturnDto.Organisation != null)
                parTaxReturnDto.Organisation.Contact = Mapper.Map<ContactDto>(taxReturn.PARTaxReturn.Organisation?.Contact);

            parTaxReturnDto.AppExpData = Mapper.Map<AppExpDataDto>(taxReturn.AppExpData);

            MapTransactionsToTaxReturnDto(parTaxReturnDto);

            return parTaxReturnDto;
        }

        /// <summary>
        /// Batch counterpart of GetCompleteTaxReturnByClientNumber. The clientNumbers.Contains
        /// filter becomes an IN-style condition in the query, and client numbers with no row in the
        /// module are simply absent from the result.
        /// </summary>
        public override List<TaxReturnDto> GetCompleteTaxReturnsByClientNumbers(List<string> clientNumbers, int moduleID)
        {
            List<TaxReturn> taxReturns = _taxReturnRepository.GetAll(x => x.Include(i => i.PARTaxReturn)
                                                                        .Include(i => i.PARTaxReturn.Organisation)
                                                                        .Include(i => i.PARTaxReturn.Organisation.Contact)
                                                                        .Include(i => i.AppExpData)
                                                                        .Where(a => a.ModuleID == moduleID && clientNumbers.Contains(a.ClientNumber))).ToList();

            if (taxReturns == null)
                return null;

            // Transactions and sub-clients for all matched TaxReturnIDs are fetched in one call
            // before the loop; MapTransactionsAndSubClientsToTaxReturnDto then attaches them to
            // each DTO inside the loop.
            GetTransactionsAndSubClients(taxReturns.Select(t => t.TaxReturnID).ToList());

            var taxReturnDtos = new TaxReturnDto[taxReturns.Count];

            Parallel.For(0, taxReturns.Count, (index) =>
            {
                PARTaxReturnDto taxReturnDto = MapToPARTaxReturnDto(taxReturns[index]);
                taxReturnDto.Organisation = MapOrganisationData(taxReturns[index].PARTaxReturn?.Organisation);

                if (taxReturnDto.Organisation != null)
                    taxReturnDto.Organisation.Contact = MapContactData(taxReturns[index].PARTaxReturn.Organisation?.Contact);

                taxReturnDto.AppExpData = MapAppExpData(taxReturns[index].AppExpData);

                MapTransactionsAndSubClientsToTaxReturnDto(taxReturnDto);

                taxReturnDtos[index] = taxReturnDto;
            });

            return taxReturnDtos.ToList();
        }

        /// <summary>
        /// Maps the DTO to a full entity graph, adds it through the repository, and maps the stored
        /// entity back. If Add returns null, the caller gets back the same DTO it passed in.
        /// </summary>
        public override TaxReturnDto AddTaxReturn(TaxReturnDto taxReturnDto)
        {
            var taxReturn = MapCompleteTaxReturn(taxReturnDto);

            if (taxReturn == null)
                return null;

            taxReturn = _taxReturnRepository.Add(taxReturn);

            if (taxReturn != null)
                taxReturnDto = MapCompleteTaxReturnDto(taxReturn);

            return taxReturnDto;
        }

        /// <summary>
        /// Inserts many returns in one unit of work. Each return is saved on its own, and the
        /// transaction is committed in batches.
        /// </summary>
        public override void AddTaxReturns(List<TaxReturnDto> taxReturnDtos)
        {
            using (var unitOfWork = new GenericUnitOfWork(_parTaxReturnRepository.SqliteDB))
            {
                System.Data.Entity.DbContextTransaction dbTransaction = unitOfWork.BeginTransaction();

                int counter = 0;
                int BatchCount = 50; //there is no scientific explanation for this value.
                foreach (TaxReturnDto taxReturnDto in taxReturnDtos)
                {
                    // Returns that map to null are skipped and do not count toward the batch size.
                    var taxReturn = MapCompleteTaxReturn(taxReturnDto);

                    if (taxReturn == null)
                        continue;

                    MapTransactionsToTaxReturn(taxReturn, taxReturnDto);

                    // Organisation and contact keys from the DTO are cleared to 0, so the rows are
                    // inserted as new instead of reusing keys the DTO carried.
                    taxReturn.PARTaxReturn.OrganisationID = 0;

                    if (taxReturn.PARTaxReturn.Organisation != null)
                    {
                        taxReturn.PARTaxReturn.Organisation.OrganisationID = 0;
                        taxReturn.PARTaxReturn.Organisation.ContactID = 0;

                        if (taxReturn.PARTaxReturn.Organisation.Contact != null)
                            taxReturn.PARTaxReturn.Organisation.Contact.ContactID = 0;
                    }

                    // Each sub-client must have an Organisation here, because its keys are zeroed
                    // without a null check. Only the contact is optional.
                    if (taxReturn.SubClients != null)
                    {
                        foreach (SubClient subClient in taxReturn.SubClients)
                        {
                            subClient.SubClientID = 0;
                            subClient.SubClientOrganisationID = 0;
                            subClient.Organisation.OrganisationID = 0;
                            subClient.Organisation.ContactID = 0;

                            if (subClient.Organisation.Contact != null)
                                subClient.Organisation.Contact.ContactID = 0;
                        }
                    }

                    // Transaction IDs are reset the same way before the graph is added, so
                    // inserted transaction rows do not carry over the DTO's keys.
                    ResetTransactionIDs(taxReturn);

                    unitOfWork.TaxReturnRepository.Add(taxReturn);

                    // SaveChanges runs once per return, inside the open transaction; nothing is
                    // committed until the batch threshold or the final commit.
                    unitOfWork.SaveChanges();

                    counter++;
                    
                    // The counter is tested after it is incremented, so a commit happens once it
                    // reaches 51. For 120 returns this gives commits after the 51st and 102nd
                    // saves, and the last 18 are committed at the end.
                    if (counter > BatchCount)
                    {
                        counter = 0;
                        dbTransaction.Commit();
                        dbTransaction = unitOfWork.BeginTransaction();
                    }
                }

                // Commits the final partial batch. With an empty input list this commits an empty
                // transaction.
                dbTransaction.Commit();
            }
        }

        /// <summary>
        /// Updates only the PARTaxReturn row mapped from the DTO; the base TaxReturn row,
        /// organisation and sub-clients are not touched.
        /// </summary>
        public void UpdatePARTaxReturn(PARTaxReturnDto parTaxReturnDto)
        {
            PARTaxReturn parTaxReturn = Mapper.Map<PARTaxReturn>(parTaxReturnDto);

            if (parTaxReturn == null)
                return;

            _parTaxReturnRepository.Update(parTaxReturn);
        }

        /// <summary>
        /// Deletes one return and its dependent rows in a single SaveChanges. Only the keys needed
        /// for the deletes are projected, not the full entity.
        /// </summary>
        public override void DeleteTaxReturnByClientNumber(string clientNumber, int moduleID)
        {
            using (var unitOfWork = new GenericUnitOfWork(_taxReturnRepository.SqliteDB))
            {
                var taxReturn = unitOfWork.TaxReturnRepository.GenerateQueryable(t => t.ClientNumber == clientNumber && t.ModuleID == moduleID)
                                                               .Select(s => new
                                                               {
                                                                   TaxReturnID = s.TaxReturnID,
                                                                   OrganisationID = s.PARTaxReturn.OrganisationID,
                                                                   OrganisationContactID = s.PARTaxReturn.Organisation.ContactID
                                                               }).FirstOrDefault();

                // A missing return is reported by throwing, unlike the batch delete, which just
                // processes whatever matches.
                if (taxReturn == null)
                {
                    throw new Exception("Couldn't find TaxReturn to Delete.");
                }

                // The return's own organisation contact, then the organisation, then the persons
                // linked through this return's sub-clients are removed first.
                unitOfWork.ContactRepository.Delete(c => c.ContactID == taxReturn.OrganisationContactID);
                unitOfWork.OrganisationRepository.Delete(p => p.OrganisationID == taxReturn.OrganisationID);
                unitOfWork.PersonRepository.Delete(p => p.SubClients.Where(w => w.TaxReturnID == taxReturn.TaxReturnID).Any());

                // Sub-client organisations and their contacts are looked up while the SubClient
                // rows still exist, because the SubClientOrganisationID values are read from them
                // before they are deleted below.
                foreach (var subClient in unitOfWork.SubClientRepository.GetAll(x => x.TaxReturnID == taxReturn.TaxReturnID))
                {
                    unitOfWork.ContactRepository.Delete(c => c.Organisations.Any(o => o.OrganisationID == subClient.SubClientOrganisationID));
                    unitOfWork.OrganisationRepository.Delete(o => o.OrganisationID == subClient.SubClientOrganisationID);
                }

                // The SubClient, PARTaxReturn and transaction rows are then removed, and one
                // SaveChanges applies the whole set.
                unitOfWork.SubClientRepository.Delete(d => d.TaxReturnID == taxReturn.TaxReturnID);
                unitOfWork.PARTaxReturnRepository.Delete(i => i.TaxReturnID == taxReturn.TaxReturnID);
                DeleteTaxReturnTransactions(taxReturn.TaxReturnID, unitOfWork);

                unitOfWork.SaveChanges();
            }
        }

        /// <summary>
        /// Batch delete by client numbers within a module, with the same per-return delete sequence
        /// as DeleteTaxReturnByClientNumber, inside a transaction that is committed in batches.
        /// </summary>
        public override void DeleteTaxReturnsByClientNumbers(List<string> clientNumbers, int moduleID)
        {
            using (var unitOfWork = new GenericUnitOfWork(_taxReturnRepository.SqliteDB))
            {
                System.Data.Entity.DbContextTransaction dbTransaction = unitOfWork.BeginTransaction();
                // Projects the key set for all matching returns at once. Client numbers with no
                // match are silently ignored, and an empty result leads straight to the final
                // commit.
                var taxReturnIds = unitOfWork.TaxReturnRepository.GenerateQueryable(t => clientNumbers.Contains(t.ClientNumber) && t.ModuleID == moduleID)
                                                               .Select(s => new
                                                               {
                                                                   TaxReturnID = s.TaxReturnID,
                                                                   OrganisationID = s.PARTaxReturn.OrganisationID,
                                                                   OrganisationContactID = s.PARTaxReturn.Organisation.ContactID
                                                               }).ToList();

                if (taxReturnIds == null)
                    return;

                int BatchCount = 50;
                int counter = 0;
                foreach (var taxReturn in taxReturnIds)
                {
                    unitOfWork.ContactRepository.Delete(c => c.ContactID == taxReturn.OrganisationContactID);
                    unitOfWork.OrganisationRepository.Delete(p => p.OrganisationID == taxReturn.OrganisationID);
                    unitOfWork.PersonRepository.Delete(p => p.SubClients.Where(w => w.TaxReturnID == taxReturn.TaxReturnID).Any());

                    foreach (var subClient in unitOfWork.SubClientRepository.GetAll(x => x.TaxReturnID == taxReturn.TaxReturnID))
                    {
                        unitOfWork.ContactRepository.Delete(c => c.Organisations.Any(o => o.OrganisationID == subClient.SubClientOrganisationID));
                        unitOfWork.OrganisationRepository.Delete(o => o.OrganisationID == subClient.SubClientOrganisationID);
                    }

                    unitOfWork.SubClientRepository.Delete(d => d.TaxReturnID == taxReturn.TaxReturnID);
                    unitOfWork.PARTaxReturnRepository.Delete(i => i.TaxReturnID == taxReturn.TaxReturnID);
                    DeleteTaxReturnTransactions(taxReturn.TaxReturnID, unitOfWork);
                    
                    // Each return's deletes are saved on their own, so later returns in the same
                    // batch see the earlier ones already applied within the transaction.
                    unitOfWork.SaveChanges();
                    counter++;
                    // The same threshold as AddTaxReturns applies: a commit after every 51
                    // returns, followed by a new transaction.
                    if (counter > BatchCount)
                    {
                        counter = 0;
                        dbTransaction.Commit();
                        dbTransaction = unitOfWork.BeginTransaction();
                    }
                }
                // Commits whatever remains after the last full batch. Batches committed earlier
                // stay committed even if a later return throws.
                dbTransaction.Commit();
            }
        }

        /// <summary>
        /// Builds a PARTaxReturnDto from a loaded entity by copying the shared tax-return fields
        /// and then the PAR-specific fields. The organisation, AppExpData and transactions are left
        /// for the callers to fill.
        /// </summary>
        private PARTaxReturnDto MapToPARTaxReturnDto(TaxReturn taxReturn)
        {
            PARTaxReturnDto parTaxReturnDto = new PARTaxReturnDto();
            MapTaxReturnData(taxReturn, parTaxReturnDto);
            MapPARTaxReturnData(taxReturn.PARTaxReturn, parTaxReturnDto);

            return parTaxReturnDto;
        }

        /// <summary>
        /// Takes dynamic so the same copy works on a loaded PARTaxReturn entity and on a projected
        /// row. A null source leaves the DTO's PAR fields at their defaults.
        /// </summary>
        private void MapPARTaxReturnData(dynamic srcPARTaxReturn, PARTaxReturnDto destPARTaxReturnDto)
        {
            if (srcPARTaxReturn == null)
                return;

            destPARTaxReturnDto.PrincipalProduct = srcPARTaxReturn.PrincipalProduct;
            destPARTaxReturnDto.OrganisationID = srcPARTaxReturn.OrganisationID;
            destPARTaxReturnDto.PartnersCapitalAccounts = srcPARTaxReturn.PartnersCapitalAccounts;
            destPARTaxReturnDto.TaxMattersPartnerNumber = srcPARTaxReturn.TaxMattersPartnerNumber;
            destPARTaxReturnDto.TaxShelterRegNumber = srcPARTaxReturn.TaxShelterRegNumber;
            destPARTaxReturnDto.TypeofEntity = srcPARTaxReturn.TypeofEntity;
            destPARTaxReturnDto.K1ExportTo1040 = srcPARTaxReturn.K1ExportTo1040;
        }

        /// <summary>
        /// The input must be a PARTaxReturnDto. With any other TaxReturnDto subtype the as-cast
        /// gives null, and the property reads below throw NullReferenceException.
        /// </summary>
        private PARTaxReturn MapToPARTaxReturn(TaxReturnDto taxReturnDto)
        {
            PARTaxReturnDto parTaxReturnDto = taxReturnDto as PARTaxReturnDto;

            PARTaxReturn parTaxReturn = new PARTaxReturn
            {
                PrincipalProduct = parTaxReturnDto.PrincipalProduct,
                OrganisationID = parTaxReturnDto.OrganisationID,
                PartnersCapitalAccounts = parTaxReturnDto.PartnersCapitalAccounts,
                TaxMattersPartnerNumber = parTaxReturnDto.TaxMattersPartnerNumber,
                TaxShelterRegNumber = parTaxReturnDto.TaxShelterRegNumber,
                TypeofEntity = parTaxReturnDto.TypeofEntity,
                K1ExportTo1040 = parTaxReturnDto.K1ExportTo1040
            };

            return parTaxReturn;
        }

        /// <summary>
        /// Builds the full entity graph for insertion: the base TaxReturn via Mapper, the
        /// PARTaxReturn by hand, plus AppExpData, organisation with contact, and sub-clients with
        /// their organisations and contacts.
        /// </summary>
        private TaxReturn MapCompleteTaxReturn(TaxReturnDto taxReturnDto)
        {
            PARTaxReturn parTaxReturn = MapToPARTaxReturn(taxReturnDto);
            TaxReturn taxReturn = Mapper.Map<TaxReturn>(taxReturnDto);

            if (parTaxReturn == null)
                return null;

            var parTaxReturnDto = taxReturnDto as PARTaxReturnDto;

            // AppExpData is replaced only when the DTO has one; otherwise whatever Mapper produced
            // is kept.
            if (taxReturnDto.AppExpData != null)
            {
                var appExpData = Mapper.Map<AppExpData>(taxReturnDto.AppExpData);
                taxReturn.AppExpData = appExpData;
            }

            if (parTaxReturnDto.Organisation != null)
            {
                var organisation = Mapper.Map<Organisation>(parTaxReturnDto.Organisation);
                Contact contact = null;

                if (parTaxReturnDto.Organisation.Contact != null)
                {
                    contact = Mapper.Map<Contact>(parTaxReturnDto.Organisation.Contact);
                }

                // Contact is assigned even when null, so an organisation without a contact DTO
                // ends up with a null Contact.
                parTaxReturn.Organisation = organisation;
                parTaxReturn.Organisation.Contact = contact;
            }

            // NumberOfSubClients and SubClients are set only for a non-empty list; for a null or
            // empty list both keep what Mapper assigned.
            if (parTaxReturnDto.SubClients != null && parTaxReturnDto.SubClients.Count > 0)
            {
                taxReturn.NumberOfSubClients = parTaxReturnDto.SubClients.Count;
                List<SubClient> subClients = new List<SubClient>();

                foreach (SubClientDto subClientDto in parTaxReturnDto.SubClients)
                {
                    SubClient subClient = Mapper.Map<SubClient>(subClientDto);
                    
                    if (subClientDto.Organisation != null)
                    {
                        Organisation organisation = Mapper.Map<Organisation>(subClientDto.Organisation);
                        subClient.Organisation = organisation;

                        if (subClientDto.Organisation.Contact != null)
                        {
                            Contact contact = Mapper.Map<Contact>(subClientDto.Organisation.Contact);
                            subClient.Organisation.Contact = contact;
                        }
                    }

                    subClients.Add(subClient);
                }

                taxReturn.SubClients = subClients;
            }

            // The PAR part is attached last, after organisation and sub-clients have been built on
            // it and on taxReturn.
            taxReturn.PARTaxReturn = parTaxReturn;

            return taxReturn;
        }

        /// <summary>
        /// Reverse of MapCompleteTaxReturn, used on the entity returned by Add.
        /// taxReturn.PARTaxReturn must be non-null, because its Organisation is read without a
        /// check.
        /// </summary>
        private TaxReturnDto MapCompleteTaxReturnDto(TaxReturn taxReturn)
        {
            // The DTO built here is always a PARTaxReturnDto, so the casts below cannot yield
            // null.
            TaxReturnDto taxReturnDto = MapToPARTaxReturnDto(taxReturn);

            if (taxReturn.PARTaxReturn.Organisation != null)
            {
                OrganisationDto organisation = Mapper.Map<OrganisationDto>(taxReturn.PARTaxReturn.Organisation);
                if (taxReturn.PARTaxReturn.Organisation.Contact != null)
                {
                    ContactDto contact = Mapper.Map<ContactDto>(taxReturn.PARTaxReturn.Organisation.Contact);
                    organisation.Contact = contact;
                }
                (taxReturnDto as PARTaxReturnDto).Organisation = organisation;
            }

            // AppExpData is mapped unconditionally, unlike the organisation and sub-clients, which
            // are mapped only when present.
            taxReturnDto.AppExpData = Mapper.Map<AppExpDataDto>(taxReturn.AppExpData);

            // Sub-clients are rebuilt with their organisations and contacts; when the entity has
            // none, the DTO's SubClients is left unset.
            if(taxReturn.SubClients != null && taxReturn.SubClients.Count > 0)
            {
                List<SubClientDto> subClientDtos = new List<SubClientDto>();

                foreach (SubClient subClient in taxReturn.SubClients)
                {
                    SubClientDto subClientDto = Mapper.Map<SubClientDto>(subClient);
                    
                    if (subClient.Organisation != null)
                    {
                        OrganisationDto organisation = Mapper.Map<OrganisationDto>(subClient.Organisation);
                        subClientDto.Organisation = organisation;

                        if (subClient.Organisation.Contact != null)
                        {
                            ContactDto contact = Mapper.Map<ContactDto>(subClient.Organisation.Contact);
                            subClientDto.Organisation.Contact = contact;
                        }
                    }

                    subClientDtos.Add(subClientDto);
                }

                (taxReturnDto as PARTaxReturnDto).SubClients = subClientDtos;
            }
            
            return taxReturnDto;
        }

        /// <summary>
        /// Get the selected Tax Returns along with its transaction data(if it's true) for the calculation.
        /// Also, fills the Organisation, Organisation Contact, and Tax Return Transactions in Tax Return Model for GUI display.
        /// </summary>
        /// <param name="clientNumbers">ClientNumbers whose return needs to be received</param>
        /// <param name="moduleID">ModuleID whose returns need to be received</param>
        /// <param name="selectedFieldTypeDict">The fields for each Amly section grouped by field type</param>
        /// <param name="includeTransactionData">True/False - To include the transaction data or not</param>
        /// <returns>List of TaxReturns</returns>
        public override List<TaxReturnDto> GetSelectedTaxReturnsByModuleID(List<string> clientNumbers,
                                                    int moduleID,
                                                    Dictionary<FieldType, List<string>> selectedFieldTypeDict,
                                                    bool includeTransactionData)
        {
            // Like the projected GetAllTaxReturns, but filtered to the given client numbers and
            // run sequentially, because the transaction load needs the IDs from the projected
            // rows.
            List<object> gridTaxReturnDtos = null;

            // An empty field dictionary short-circuits to an empty list. A non-empty one must
            // contain FieldType.Generic.
            if (selectedFieldTypeDict.Count == 0)
                return new List<TaxReturnDto>();

            var selectExpression = Utilities.BuildSelector<TaxReturn, GridTaxReturnDto>(selectedFieldTypeDict[FieldType.Generic]);
            gridTaxReturnDtos = _taxReturnRepository.GetAll(t => t.Where(a => clientNumbers.Contains(a.ClientNumber) && a.ModuleID == moduleID)
                                        .Select(selectExpression)).ToList();
            
            if (gridTaxReturnDtos == null)
                return null;

            if (includeTransactionData)
            {
                // TaxReturnID is read from each projected row through dynamic and cast to Guid, so
                // the selected transaction data is fetched only for the returns actually matched.
                List<Guid> taxReturnIds = gridTaxReturnDtos.Select(s => ((dynamic)s).TaxReturnID).Cast<Guid>().ToList();
                GetSelectedTaxReturnTransactionData(taxReturnIds, moduleID, selectedFieldTypeDict);
            }

            var taxReturnDtos = new TaxReturnDto[gridTaxReturnDtos.Count];

            // Transaction data for these IDs is already loaded, so each parallel iteration only
            // maps its own row into its own array slot.
            Parallel.For(0, gridTaxReturnDtos.Count, (index) =>
            {
                dynamic _taxReturn = gridTaxReturnDtos[index];
                PARTaxReturnDto taxReturnDto = new PARTaxReturnDto();

                MapTaxReturnData(_taxReturn, taxReturnDto);
                MapPARTaxReturnData(_taxReturn.PARTaxReturn, taxReturnDto);
                taxReturnDto.AppExpData = MapAppExpData(_taxReturn.AppExpData);
                taxReturnDto.Organisation = MapOrganisationData(_taxReturn.PARTaxReturn?.Organisation);

                if (taxReturnDto.Organisation != null)
                    taxReturnDto.Organisation.Contact = MapContactData(_taxReturn.PARTaxReturn?.Organisation?.Contact);

                taxReturnDtos[index] = taxReturnDto;

                // Transactions are attached after the DTO is stored in its slot. The stored
                // reference is the same object, so the list entry ends up complete.
                if (includeTransactionData)
                    MapSelectedTaxReturnTransactionData(taxReturnDto);
            });

            return taxReturnDtos.ToList();
        }
    }
}
