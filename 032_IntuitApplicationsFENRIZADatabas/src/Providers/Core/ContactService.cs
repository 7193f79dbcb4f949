/*
 * Maps contacts between ContactDto and Contact models and forwards adds, ID lookups and updates to
 * the contact repository. Lookups and adds return null when the repository gives back nothing, and
 * an update whose mapping yields null is silently skipped.
 */
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.Core;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.Core;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models;

namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.Core
{
    public class ContactService : IContactService
    {
        private IContactRepository _contactRepository;
        public ContactService(IContactRepository contactRepository)
        {
            _contactRepository = contactRepository;
        }
        public ContactDto AddContact(ContactDto contactDto)
        {
            var contactModel = Mapper.Map<Contact>(contactDto);
            // The repository's result is mapped back, so values it sets on the added contact, such
            // as a generated ContactID, reach the caller.
            contactModel = _contactRepository.Add(contactModel);
            if (contactModel is null)
            {
                return null!;
            }
            return Mapper.Map<ContactDto>(contactModel);
        }

        public ContactDto GetContactByContactID(long contactID)
        {
            var contactModel = _contactRepository.SingleOrDefault(c => c.ContactID == contactID);
            if (contactModel is null)
            {
                return null!;
            }
            return Mapper.Map<ContactDto>(contactModel);
        }

        public void UpdateContact(ContactDto contactDto)
        {
            // The whole mapped model goes to Update without reading the stored contact first,
            // unlike the to-do updates that copy chosen fields.
            var contactModel = Mapper.Map<Contact>(contactDto);
            if (contactModel is null)
            {
                return;
            }
            _contactRepository.Update(contactModel);
        }
    }
}
