/*
 * Maps sub-client DTOs to and from SQLite entities with AutoMapper and stores them. Add, bulk add
 * and delete open a GenericUnitOfWork on the injected repository's SqliteDB and save through it,
 * while reads and update call the injected repository directly. A sub-client holds a Person and an
 * Organisation, and the organisation holds a Contact; each level is mapped by its own call rather
 * than through the parent map. Both reads return null, not an empty list, when nothing matches.
 */
using System;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using System.Collections.Generic;
using System.Data.Entity;
using System.Linq;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;
using AutoMapper;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities;

namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.Core
{
    public class SubClientService : ISubClientService
    {
        /// <summary>
        /// Supplies the SqliteDB that every unit of work here is built on, and serves reads and
        /// updates itself.
        /// </summary>
        private ISubClientRepository _subClientRepository;

        public SubClientService(ISubClientRepository subClientRepository)
        {
            _subClientRepository = subClientRepository;
        }
        public SubClientDto AddSubClient(SubClientDto subClientDto)
        {
            using (GenericUnitOfWork unitOfWork = new GenericUnitOfWork(_subClientRepository.SqliteDB))
            {
                // Person, Organisation and Contact are mapped one by one below and attached by
                // hand, so the saved graph holds exactly these objects.
                SubClient subClient = Mapper.Map<SubClient>(subClientDto);
                Person person = Mapper.Map<Person>(subClientDto.Person);
                Organisation organisation = Mapper.Map<Organisation>(subClientDto.Organisation);

                // With no organisation on the DTO there is no Contact to attach, and reading
                // subClientDto.Organisation.Contact would throw.
                if (organisation != null)
                {
                    Contact contact = Mapper.Map<Contact>(subClientDto.Organisation.Contact);
                    organisation.Contact = contact;
                }

                subClient.Person = person;
                subClient.Organisation = organisation;

                // The entity returned by Add is what gets mapped back after SaveChanges, so the
                // returned DTO reflects the state after the save rather than the caller's input.
                subClient = unitOfWork.SubClientRepository.Add(subClient);
                unitOfWork.SaveChanges();

                subClientDto = Mapper.Map<SubClientDto>(subClient);
                subClientDto.Person = Mapper.Map<PersonDto>(subClient.Person);
                subClientDto.Organisation = Mapper.Map<OrganisationDto>(subClient.Organisation);
                if (subClientDto.Organisation != null)
                {
                    subClientDto.Organisation.Contact = Mapper.Map<ContactDto>(subClient.Organisation.Contact);
                }
            }
            return subClientDto;
        }

        public void AddSubClients(List<SubClientDto> subClientDtos)
        {
            using (GenericUnitOfWork unitOfWork = new GenericUnitOfWork(_subClientRepository.SqliteDB))
            {
                // One transaction covers the whole list: each SaveChanges sends its insert, but
                // nothing is kept unless the loop reaches Commit. An exception part way through
                // disposes the transaction without committing, which rolls back every item.
                using (var dbContextTransaction = unitOfWork.BeginTransaction())
                {
                    foreach (var item in subClientDtos)
                    {
                        SubClient subClient = Mapper.Map<SubClient>(item);
                        Person person = Mapper.Map<Person>(item.Person);
                        Organisation organisation = Mapper.Map<Organisation>(item.Organisation);

                        if (person != null)
                        {
                            // Zeroing the key and dropping the contact link makes each person go
                            // in as a new row instead of reusing ids carried by the source DTO.
                            person.PersonID = 0;
                            person.ContactID = null;
                            person.Contact = null;
                            subClient.Person = person;
                        }

                        if (organisation != null)
                        {
                            // The organisation's own key and ContactID are zeroed for the same
                            // reason, so the inserted rows do not point at ids from the source
                            // data.
                            organisation.OrganisationID = 0;
                            organisation.ContactID = 0;
                            subClient.Organisation = organisation;
                        }

                        unitOfWork.SubClientRepository.Add(subClient);
                        unitOfWork.SaveChanges();
                    }
                    dbContextTransaction.Commit();
                }
            }
        }

        public void DeleteSubClient(long subClientID)
        {
            using (GenericUnitOfWork unitOfWork = new GenericUnitOfWork(_subClientRepository.SqliteDB))
            {
                // An unknown id is a silent no-op.
                SubClient sc = unitOfWork.SubClientRepository.SingleOrDefault(d => d.SubClientID == subClientID);
                if (sc == null)
                {
                    return;
                }
                // The related rows are removed before the sub-client and saved together in one
                // SaveChanges. The contact is matched through its organisations, so it is selected
                // while the organisation link still exists. For example, a sub-client with
                // organisation 7 removes the contact linked to organisation 7, then organisation
                // 7, then the sub-client.
                unitOfWork.PersonRepository.Delete(p => p.PersonID == sc.SubClientPersonID);
                unitOfWork.ContactRepository.Delete(c => c.Organisations.Any(o => o.OrganisationID == sc.SubClientOrganisationID));
                unitOfWork.OrganisationRepository.Delete(x => x.OrganisationID == sc.SubClientOrganisationID);
                unitOfWork.SubClientRepository.Delete(d => d.SubClientID == subClientID);
                unitOfWork.SaveChanges();
            }
        }

        public List<SubClientDto> GetSubClientsByTaxReturnID(Guid taxReturnID)
        {
            // The Include calls eager-load person, organisation and contact in the same query, so
            // the mapping below needs no further queries.
            var subClients = _subClientRepository.GetAll<SubClient>(s => s.Where(d => d.TaxReturnID == taxReturnID).Include(d => d.Person).Include(d => d.Organisation).Include(d => d.Organisation.Contact)).ToList();
            // No match gives null, not an empty list, so callers must check for null.
            if (subClients == null || subClients.Count == 0)
            {
                return null;
            }

            List<SubClientDto> result = new List<SubClientDto>();
            foreach (var item in subClients)
            {
                var sc = new SubClientDto();
                sc.SubClientID = item.SubClientID;
                sc.SubClientNumber = item.SubClientNumber;
                sc.Relationship = item.Relationship;
                sc.RelationshipID = item.RelationshipID;
                sc.TaxReturnID = item.TaxReturnID;
                sc.SubClientPersonID = item.SubClientPersonID;
                sc.SubClientOrganisationID = item.SubClientOrganisationID;
                sc.Person = Mapper.Map<PersonDto>(item.Person);
                sc.Organisation = Mapper.Map<OrganisationDto>(item.Organisation);
                // Contact is mapped only when an organisation was loaded. Otherwise
                // sc.Organisation is left unset and assigning its Contact would throw.
                if (item.Organisation != null)
                {
                    sc.Organisation.Contact = Mapper.Map<ContactDto>(item.Organisation.Contact);
                }
                result.Add(sc);
            }
            return result;

        }

        public List<SubClientDto> GetSubClientsByTaxReturnIDs(List<Guid> taxReturnIDs)
        {
            // Contains on the id list becomes a single set-membership query. An empty list matches
            // nothing, so the method then returns null.
            var subClients = _subClientRepository.GetAll<SubClient>(s => s.Where(d => taxReturnIDs.Contains(d.TaxReturnID)).Include(d => d.Person).Include(d => d.Organisation).Include(d => d.Organisation.Contact)).ToList();
            if (subClients == null || subClients.Count == 0)
            {
                return null;
            }

            List<SubClientDto> result = new List<SubClientDto>();
            foreach (var item in subClients)
            {
                var sc = new SubClientDto();
                sc.SubClientID = item.SubClientID;
                sc.SubClientNumber = item.SubClientNumber;
                sc.Relationship = item.Relationship;
                sc.RelationshipID = item.RelationshipID;
                sc.TaxReturnID = item.TaxReturnID;
                sc.SubClientPersonID = item.SubClientPersonID;
                sc.SubClientOrganisationID = item.SubClientOrganisationID;
                sc.Person = Mapper.Map<PersonDto>(item.Person);
                sc.Organisation = Mapper.Map<OrganisationDto>(item.Organisation);
                if (item.Organisation != null)
                {
                    sc.Organisation.Contact = Mapper.Map<ContactDto>(item.Organisation.Contact);
                }
                result.Add(sc);
            }
            return result;

        }

        public void UpdateSubClient(SubClientDto subClientDto)
        {
            // Runs on the injected repository with no unit of work, so persisting the change rests
            // on the repository's Update.
            var subClient = _subClientRepository.SingleOrDefault(d => d.SubClientID == subClientDto.SubClientID);
            if (subClient == null)
            {
                return;
            }
            // Only the scalar and foreign-key columns are copied, and the linked Person and
            // Organisation rows are left unchanged. Repointing SubClientPersonID or
            // SubClientOrganisationID switches which existing rows the sub-client refers to.
            subClient.SubClientNumber = subClientDto.SubClientNumber;
            subClient.SubClientPersonID = subClientDto.SubClientPersonID;
            subClient.Relationship = subClientDto.Relationship;
            subClient.RelationshipID = subClientDto.RelationshipID;
            subClient.SubClientOrganisationID = subClientDto.SubClientOrganisationID;
            subClient.TypeOfEntity = subClientDto.TypeOfEntity;
            _subClientRepository.Update(subClient);
        }
    }
}
