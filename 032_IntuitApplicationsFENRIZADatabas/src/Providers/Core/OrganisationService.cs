/*
 * Maps organisations between OrganisationDto and Organisation models and passes adds, lookups by
 * OrganisationID and updates to the organisation repository. A failed add or a missing ID gives
 * null to the caller, and an update is dropped without error when mapping returns null.
 */
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;

namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.Core
{
    public class OrganisationService : IOrganisationService
    {
        private IOrganisationRepository _organisationRepository;
        public OrganisationService(IOrganisationRepository organisationRepository)
        {
            _organisationRepository = organisationRepository;
        }

        public OrganisationDto AddOrganisation(OrganisationDto organisationDto)
        {
            var organisationModel = Mapper.Map<Organisation>(organisationDto);
            // Add's return value is mapped back so the caller sees the organisation as stored,
            // including any key the repository assigned.
            organisationModel = _organisationRepository.Add(organisationModel);
            if (organisationModel is null)
            {
                return null!;
            }
            return Mapper.Map<OrganisationDto>(organisationModel);
        }

        public OrganisationDto GetOrganisationByID(long organisationID)
        {
            // OrganisationID is a long, so callers pass the stored 64-bit key; an unknown ID
            // yields null.
            var organisationModel = _organisationRepository.SingleOrDefault(x => x.OrganisationID == organisationID);
            if (organisationModel is null)
            {
                return null!;
            }
            return Mapper.Map<OrganisationDto>(organisationModel);
        }

        public void UpdateOrganisation(OrganisationDto organisationDto)
        {
            // The mapped DTO is written through Update as a whole, so every field the DTO carries,
            // empty ones included, goes to the repository.
            var organisationModel = Mapper.Map<Organisation>(organisationDto);
            if (organisationModel is null)
            {
                return;
            }
            _organisationRepository.Update(organisationModel);
        }
    }
}
