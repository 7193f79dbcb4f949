using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;

namespace Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core
{
  /// <summary>
  /// Contract for contact records. Contacts are keyed by a long contact ID. AddContact returns a
  /// DTO named as the added contact, so callers should take any ID from that result. UpdateContact
  /// returns nothing.
  /// </summary>
  public interface IContactService
  {
    /// <summary>
    /// Retrieves an contact for the given contact id
    /// </summary>
    /// <param name="contactID">ContactID</param>
    /// <returns>ContactDto</returns>
    ContactDto GetContactByContactID(long contactID);

    /// <summary>
    /// Adds contact 
    /// </summary>
    /// <param name="contactDto">ContactDto</param>
    /// <returns>Added ContactDto</returns>
    ContactDto AddContact(ContactDto contactDto);

    /// <summary>
    /// Updates contact
    /// </summary>
    /// <param name="contactDto">ContactDto</param>
    void UpdateContact(ContactDto contactDto);
  }
}
