/*
 * Converts individual tax returns between DTOs and SQLite entity graphs, and bulk-inserts them.
 * AddTaxReturns passes each DTO to MapCompleteTaxReturn, which builds a TaxReturn entity holding
 * an INDTaxReturn from MapToINDTaxReturn, the tax payer and spouse persons with their contacts,
 * AppExpData and sub-clients. AddTaxReturns then zeroes the graph's keys and adds it inside a
 * batched transaction. MapCompleteTaxReturnDto goes the other way and rebuilds an INDTaxReturnDto
 * from a loaded entity, including persons, contacts, AppExpData and sub-clients with their
 * organisations.
 */
using AutoMapper;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;
using System;
using System.Collections.Generic;
using System.Data.Entity;
using Entity = Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;
namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.Core
{
    public partial class INDTaxReturnService : TaxReturnService, Interfaces.Core.IINDTaxReturnService
    {
        /// <summary>
        /// Builds the result in two steps. AutoMapper copies the base fields from taxReturnDto into
        /// a new INDTaxReturnDto, then MapINDTaxReturnData is handed the entity and that new DTO.
        /// </summary>
        private INDTaxReturnDto MapToTaxReturnDto(TaxReturnDto taxReturnDto, Entity.INDTaxReturn indTaxReturn)
        {
            var indTaxReturnDto = Mapper.Map<INDTaxReturnDto>(taxReturnDto);
            MapINDTaxReturnData(indTaxReturn, indTaxReturnDto);

            return indTaxReturnDto;
        }

        private Entity.INDTaxReturn MapToINDTaxReturn(TaxReturnDto taxReturnDto)
        {
            // A null DTO gives null here, which MapCompleteTaxReturn passes on as a null result
            // and AddTaxReturns then skips.
            if (taxReturnDto == null)
            {
                return null;
            }
            var indTaxReturnDto = taxReturnDto as INDTaxReturnDto;
            // Only scalar columns and foreign-key IDs are copied here. MapCompleteTaxReturn
            // attaches the TaxPayer and Spouse objects later, and AddTaxReturns sets the
            // TaxPayerID and SpouseID copied here to 0 before insert.
            var indTaxReturn = new Entity.INDTaxReturn()
            {
                TaxReturnID = indTaxReturnDto.TaxReturnID,
                ThirdPartyDesignee = indTaxReturnDto.ThirdPartyDesignee,

                TaxPayerID = indTaxReturnDto.TaxPayerID,
                SpouseID = indTaxReturnDto.SpouseID,
                SpouseDiedYear = indTaxReturnDto.SpouseDiedYear,

                DependentStatus = indTaxReturnDto.DependentStatus,
                FamilyLinkParentID = indTaxReturnDto.FamilyLinkParentID,
                IsKiddieModified = indTaxReturnDto.IsKiddieModified,
                LastKiddieTransferDate = indTaxReturnDto.LastKiddieTransferDate,
                NumOfClientsInFamilyLink = indTaxReturnDto.NumOfClientsInFamilyLink,
                IsLivingWithSpouse = indTaxReturnDto.IsLivingWithSpouse,
                IsMFJMFSCompare = indTaxReturnDto.IsMFJMFSCompare,
                MFJLink = indTaxReturnDto.MFJLink,
                MFJLinkUID = indTaxReturnDto.MFJLinkUID,
                MFJSplitID = indTaxReturnDto.MFJSplitID,
                Salutation = indTaxReturnDto.Salutation,
                FilingStatusID = indTaxReturnDto.FilingStatusID
            };
            return indTaxReturn;
        }

        public override void AddTaxReturns(List<TaxReturnDto> taxReturnDtos)
        {
            try
            {
                // One unit of work over the repository's SQLite connection serves the whole list,
                // so every return is saved through the same context and its transactions.
                using (var unitOfWork = new GenericUnitOfWork(_indTaxReturnRepository.SqliteDB))
                {
                    var trans = unitOfWork.BeginTransaction();
                    // Batch size for commits. Because i is compared with > rather than >=, a
                    // commit happens after every 51st saved return. For example, with 120 returns
                    // the commits fall after returns 51 and 102, and the final Commit covers the
                    // remaining 18.
                    int commitCount = 50;

                    int i = 0;
                    foreach (var taxReturnDto in taxReturnDtos)
                    {
                        /*
                         * in order for references to the child entities created for tax payer, spouse and sub client to the tax return,
                         * use MapCompleteTaxReturn. it is performance efficient because it adds related entities imlicitly without having
                         * to excplicitly add them
                         */
                        var taxReturn = MapCompleteTaxReturn(taxReturnDto);
                        // A null result, which comes from a null input DTO, is skipped and does
                        // not count toward the batch.
                        if (taxReturn != null)
                        {
                            // This runs before the key reset, so the transactions are already on
                            // the graph when ResetTransactionIDs is called on it.
                            MapTransactionsToTaxReturn(taxReturn, taxReturnDto);
                            //since autoincremented ids will be given when saved to disk, we need to reset the ids to avoid the id-mismatch/duplicate id issues
                            taxReturn.INDTaxReturn.TaxPayerID = 0;
                            // SpouseID is cleared along with TaxPayerID, so neither foreign key
                            // carries a value from the source data.
                            taxReturn.INDTaxReturn.SpouseID = 0;
                            // The person's key, its ContactID link and the contact's own key are
                            // all zeroed, so each object in the graph is added as a new row
                            // instead of being matched to an existing key.
                            if (taxReturn.INDTaxReturn.TaxPayer != null)
                            {
                                taxReturn.INDTaxReturn.TaxPayer.PersonID = 0;
                                taxReturn.INDTaxReturn.TaxPayer.ContactID = 0;
                                if (taxReturn.INDTaxReturn.TaxPayer.Contact != null)
                                {
                                    taxReturn.INDTaxReturn.TaxPayer.Contact.ContactID = 0;
                                }

                            }

                            if (taxReturn.INDTaxReturn.Spouse != null)
                            {
                                taxReturn.INDTaxReturn.Spouse.PersonID = 0;
                                taxReturn.INDTaxReturn.Spouse.ContactID = 0;
                                if (taxReturn.INDTaxReturn.Spouse.Contact != null)
                                {
                                    taxReturn.INDTaxReturn.Spouse.Contact.ContactID = 0;
                                }

                            }

                            // Each sub-client has both its own key and its SubClientPersonID link
                            // cleared. MapCompleteTaxReturn maps only a sub-client's Person, not
                            // its Organisation, so only the Person key is reset here.
                            if (taxReturn.SubClients != null)
                            {
                                foreach (var subClient in taxReturn.SubClients)
                                {
                                    subClient.SubClientID = 0;
                                    subClient.SubClientPersonID = 0;
                                    if (subClient.Person != null)
                                    {
                                        subClient.Person.PersonID = 0;
                                    }

                                }
                            }

                            ResetTransactionIDs(taxReturn);

                            // Add must follow the key reset. The attached INDTaxReturn, persons,
                            // contacts and sub-clients go in with the root TaxReturn.
                            unitOfWork.TaxReturnRepository.Add(taxReturn);

                            // Saving each return inside the open transaction lets the database
                            // assign its keys now, while the commit waits for the batch boundary.
                            // These rows stay uncommitted until a Commit runs.
                            unitOfWork.SaveChanges();
                            i++;
                            if (i > commitCount)
                            {
                                i = 0;
                                // A new transaction is opened right after each commit, so the
                                // saves that follow always run inside one.
                                trans.Commit();
                                trans = unitOfWork.BeginTransaction();
                            }
                        }

                    }
                    // Commits the last partial batch. With an empty list, this commits a
                    // transaction that holds no changes. A null list throws at the foreach and
                    // reaches the catch below.
                    trans.Commit();

                }
            }
            catch (Exception ex)
            {
                // Any failure from mapping, saving or committing goes back to the caller. Saves in
                // the current batch stay uncommitted, while batches committed earlier remain.
                throw ex;
            }
        }

        /// <summary>
        /// Rebuilds an INDTaxReturnDto from a loaded entity graph. taxReturn.INDTaxReturn is
        /// dereferenced without a check, so it must be loaded. TaxPayer, Spouse, their Contacts,
        /// and each sub-client's Person and Organisation are mapped only when present.
        /// </summary>
        private TaxReturnDto MapCompleteTaxReturnDto(Entity.TaxReturn taxReturn)
        {

            var indTaxReturnDto = new INDTaxReturnDto();
            MapTaxReturnData(taxReturn, indTaxReturnDto);
            MapINDTaxReturnData(taxReturn.INDTaxReturn, indTaxReturnDto as INDTaxReturnDto);

            if (taxReturn.INDTaxReturn.TaxPayer != null)
            {
                var taxPayerDto = Mapper.Map<PersonDto>(taxReturn.INDTaxReturn.TaxPayer);
                if (taxReturn.INDTaxReturn.TaxPayer.Contact != null)
                {
                    var taxPayerContactDto = Mapper.Map<ContactDto>(taxReturn.INDTaxReturn.TaxPayer.Contact);
                    taxPayerDto.Contact = taxPayerContactDto;
                }
                (indTaxReturnDto as INDTaxReturnDto).TaxPayer = taxPayerDto;

            }

            if (taxReturn.INDTaxReturn.Spouse != null)
            {
                var spouseDto = Mapper.Map<PersonDto>(taxReturn.INDTaxReturn.Spouse);
                if (taxReturn.INDTaxReturn.Spouse.Contact != null)
                {
                    var spouseContactDto = Mapper.Map<ContactDto>(taxReturn.INDTaxReturn.Spouse.Contact);
                    spouseDto.Contact = spouseContactDto;
                }
                (indTaxReturnDto as INDTaxReturnDto).Spouse = spouseDto;
            }
            indTaxReturnDto.AppExpData = Mapper.Map<AppExpDataDto>((taxReturn.AppExpData));

            // SubClients is assigned only when the entity has at least one sub-client; with none,
            // the DTO keeps the value its constructor gives.
            if (taxReturn.SubClients != null && taxReturn.SubClients.Count > 0)
            {
                // This list is filled and then assigned to the result's sub-clients.
                var subClientsDto = new List<SubClientDto>();
                foreach (var subClient in taxReturn.SubClients)
                {


                    var subClientDto = Mapper.Map<SubClientDto>(subClient);
                    if (subClient.Person != null)
                    {
                        var personDto = Mapper.Map<PersonDto>(subClient.Person);
                        subClientDto.Person = personDto;
                    }
                    if (subClient.Organisation != null)
                    {
                        var organisationDto = Mapper.Map<OrganisationDto>(subClient.Organisation);
                        subClientDto.Organisation = organisationDto;
                    }
                    subClientsDto.Add(subClientDto);
                }
                indTaxReturnDto.SubClients = subClientsDto;
            }

            return indTaxReturnDto;


        }

        /// <summary>
        /// Builds the full entity graph for one DTO. MapToINDTaxReturn builds the INDTaxReturn
        /// field by field and AutoMapper builds the base TaxReturn. Persons, contacts, AppExpData
        /// and sub-clients are then mapped separately and hung on these two, so one Add of the root
        /// inserts them all.
        /// </summary>
        private Entity.TaxReturn MapCompleteTaxReturn(TaxReturnDto taxReturnDto)
        {
            var indTaxReturn = MapToINDTaxReturn(taxReturnDto);
            var taxReturn = Mapper.Map<Entity.TaxReturn>(taxReturnDto);
            // Null here means the input DTO was null, and the TaxReturn already mapped above is
            // discarded.
            if (indTaxReturn == null)
            {
                return null;
            }

            var indTaxReturnDto = taxReturnDto as INDTaxReturnDto;

            if (taxReturnDto.AppExpData != null)
            {
                var appExpDataDto = Mapper.Map<Entity.AppExpData>(taxReturnDto.AppExpData);
                taxReturn.AppExpData = appExpDataDto;
            }

            if (indTaxReturnDto.TaxPayer != null)
            {
                var taxPayer = Mapper.Map<Entity.Person>(indTaxReturnDto.TaxPayer);
                Contact taxPayerContact = null;
                if (indTaxReturnDto.TaxPayer.Contact != null)
                {
                    taxPayerContact = Mapper.Map<Entity.Contact>(indTaxReturnDto.TaxPayer.Contact);
                }
                indTaxReturn.TaxPayer = taxPayer;
                // Contact is set after the person is mapped, so a DTO without a contact leaves the
                // entity's Contact null, whatever the mapper produced for it.
                indTaxReturn.TaxPayer.Contact = taxPayerContact;
            }

            if (indTaxReturnDto.Spouse != null)
            {
                var spouse = Mapper.Map<Entity.Person>(indTaxReturnDto.Spouse);
                Entity.Contact spouseContact = null;
                if (indTaxReturnDto.Spouse.Contact != null)
                {
                    spouseContact = Mapper.Map<Entity.Contact>(indTaxReturnDto.Spouse.Contact);
                }

                indTaxReturn.Spouse = spouse;
                indTaxReturn.Spouse.Contact = spouseContact;

            }

            if (indTaxReturnDto.SubClients != null && indTaxReturnDto.SubClients.Count > 0)
            {
                // NumberOfSubClients is set from the list, so three sub-client DTOs give 3. With
                // no sub-clients it keeps whatever AutoMapper produced.
                taxReturn.NumberOfSubClients = indTaxReturnDto.SubClients.Count;
                var subClients = new List<Entity.SubClient>();
                foreach (var subClient in indTaxReturnDto.SubClients)
                {
                    var subClientEntity = Mapper.Map<Entity.SubClient>(subClient);
                    if (subClient.Person != null)
                    {
                        var person = Mapper.Map<Entity.Person>(subClient.Person);
                        subClientEntity.Person = person;
                    }
                    subClients.Add(subClientEntity);
                }
                taxReturn.SubClients = subClients;
            }
            // The INDTaxReturn is linked last to make it part of the root's graph. AddTaxReturns
            // relies on this when it reaches the persons and keys through taxReturn.INDTaxReturn.
            taxReturn.INDTaxReturn = indTaxReturn;
            return taxReturn;

        }
    }
}
