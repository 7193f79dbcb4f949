/*
 * Declares how contacts are synced with portal users, including email and password changes.
 * FileHandler uses GetOrAdd(int).Id as the portal user_id when it uploads a file. FindContacts
 * maps a portal user id back to local contacts through a database context.
 */
using LinqLayer;
using cytelor.Data;
using System.Collections.Generic;

namespace cytelor.Business
{
    public interface IContactHandler
    {
        void UpdateOrAdd(IContact contact, bool setMainContact = false);
        void AddAgain(IContact contact);
        void Delete(IContact contact);
        UserObject GetOrAdd(IContact contact);
        UserObject GetOrAdd(int contactID);
        IList<IContact> FindContacts(IDbContext db, int portalUserID);

        int CheckEmailExists(string email);
        void ChangeEmail(IContact contact, string newEmail);
        void ChangePassword(IContact contact, string newPassword);

        UserObject Get(IContact contact);
    }
}
