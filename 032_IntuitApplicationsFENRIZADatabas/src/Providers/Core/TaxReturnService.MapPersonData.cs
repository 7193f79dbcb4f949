/*
 * Converts a dynamically typed person record into a PersonDto, copying each field by name and
 * returning null when no record is given.
 */
namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.Core {
  public abstract partial class TaxReturnService : Interfaces.Core.ITaxReturnService {
    protected DTOs.Core.PersonDto MapPersonData(dynamic srcPersonData) {
      // A null source yields null instead of a member access on a null dynamic value.
      if (srcPersonData == null) {
        return null;
      }

      // Only PersonID gets a default: a null there becomes 0. Every other field is copied as is,
      // with its member and type resolved at runtime.
      DTOs.Core.PersonDto person = new DTOs.Core.PersonDto() {
        PersonID = srcPersonData.PersonID ?? 0,
        FirstName = srcPersonData.FirstName,
        LastName = srcPersonData.LastName,
        SocialSecurityNumber = srcPersonData.SocialSecurityNumber,
        DateOfBirth = srcPersonData.DateOfBirth,
        DateOfDeath = srcPersonData.DateOfDeath,
        IsBlind = srcPersonData.IsBlind,
        IsDisabled = srcPersonData.IsDisabled,
        IsRetired = srcPersonData.IsRetired,
        IsDeaf = srcPersonData.IsDeaf,
        IsQualified = srcPersonData.IsQualified,
        Occupation = srcPersonData.Occupation,
        OccupationID = srcPersonData.OccupationID,
        Title = srcPersonData.Title,
        ContactID = srcPersonData.ContactID
      };

      return person;
    }
  }
}
