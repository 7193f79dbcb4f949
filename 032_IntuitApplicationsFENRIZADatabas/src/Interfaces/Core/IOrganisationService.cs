using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;

namespace Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core
{
  /// <summary>
  /// Contract for organisation records. Organisations are keyed by a long organisation ID.
  /// AddOrganisation returns a DTO named as the added organisation, while UpdateOrganisation
  /// returns nothing.
  /// </summary>
  public interface IOrganisationService
  {
    /// <summary>
    /// Retrieves an organisation for the given organisation id
    /// </summary>
    /// <param name="organisationID">OrganisationID</param>
    /// <returns>OrganisationDto</returns>
    OrganisationDto GetOrganisationByID(long organisationID);

    /// <summary>
    /// Updates organisation
    /// </summary>
    /// <param name="organisationDto">OrganisationDto</param>
    void UpdateOrganisation(OrganisationDto organisationDto);

    /// <summary>
    /// Adds organisation
    /// </summary>
    /// <param name="organisationDto">OrganisationDto</param>
    /// <returns>Added OrganisationDto</returns>
    OrganisationDto AddOrganisation(OrganisationDto organisationDto);
  }
}
