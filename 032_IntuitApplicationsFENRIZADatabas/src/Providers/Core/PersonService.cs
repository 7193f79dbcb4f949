/*
 * Adds, reads and updates Person rows, mapping each PersonDto to the Person entity with AutoMapper
 * before a repository call and mapping any entity result back to a DTO. The taxpayer and spouse
 * adders run AddPerson unchanged.
 */
using System.Linq;
using AutoMapper;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using DTOs = Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using Models = Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;

namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.Core
{
    public class PersonService : IPersonService
    {
        private IPersonRepository _personRepository;
        public PersonService(IPersonRepository personRepository)
        {
            _personRepository = personRepository;
        }

        public DTOs.Core.PersonDto AddPerson(DTOs.Core.PersonDto personDto)
        {
            var person = Mapper.Map<Models.Person>(personDto);

            // The repository's return value replaces the mapped entity, so the returned DTO
            // reflects what Add hands back rather than the input.
            person = _personRepository.Add(person);
            
            // A null from Add is passed on to the caller as null instead of being mapped.
            if(person == null)
            {
                return null;
            }

            return Mapper.Map<DTOs.Core.PersonDto>(person);
        }

        // Tax payer and spouse are plain Person rows; the return's TaxPayerID and SpouseID give the role.
        public DTOs.Core.PersonDto AddTaxPayerPerson(DTOs.Core.PersonDto personDto) => AddPerson(personDto);

        public DTOs.Core.PersonDto AddSpousePerson(DTOs.Core.PersonDto personDto) => AddPerson(personDto);

        public DTOs.Core.PersonDto GetPersonById(long personId)
        {
            // Lookup by primary key; a missing person returns null rather than a default DTO.
            var model = _personRepository.SingleOrDefault(a => a.PersonID == personId);
            if(model == null)
            {
                return null;
            }

            return Mapper.Map<DTOs.Core.PersonDto>(model);
        }

        public void UpdatePerson(DTOs.Core.PersonDto personDto)
        {
            // The whole DTO becomes a new entity, so Update receives every mapped field from the
            // DTO, not a merge with the stored row.
            var person = Mapper.Map<Models.Person>(personDto);

            // If mapping yields null, the repository is not called and the method returns
            // silently.
            if (person == null)
                return;

            _personRepository.Update(person);
        }
    }
}
