using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;

namespace Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core
{
  /// <summary>
  /// Contract for person records. People are keyed by a long person ID. Besides the general
  /// AddPerson there are separate adds for the taxpayer role and the spouse role, so the role is
  /// chosen by which method is called, not by a DTO field. All three adds return a DTO named as the
  /// added person.
  /// </summary>
  public interface IPersonService
  {
    /// <summary>
    /// Retrieves an person for the given person id
    /// </summary>
    /// <param name="personId">Person ID</param>
    /// <returns>PersonDto</returns>
    PersonDto GetPersonById(long personId);

    /// <summary>
    /// Updates person
    /// </summary>
    /// <param name="personDto">PersonDto</param>
    void UpdatePerson(PersonDto personDto);

    /// <summary>
    /// Adds person 
    /// </summary>
    /// <param name="personDto">PersonDto</param>
    /// <returns>Added PersonDto</returns>
    PersonDto AddPerson(PersonDto personDto);

    /// <summary>
    /// Adds Taxpayer person
    /// </summary>
    /// <param name="personDto">PersonDto</param>
    /// <returns>Added PersonDto</returns>
    PersonDto AddTaxPayerPerson(PersonDto personDto);

    /// <summary>
    /// Adds spouse person
    /// </summary>
    /// <param name="personDto">PersonDto</param>
    /// <returns>Added PersonDto</returns>
    PersonDto AddSpousePerson(PersonDto personDto);
  }
}
