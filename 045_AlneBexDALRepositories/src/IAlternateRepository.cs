using System;
using LinqLayer;

namespace AlneBex.DAL.Repositories
{
    /// <summary>
    /// Repository for alternate contacts, which are always handled through their owning Contact.
    /// </summary>
    public interface IAlternateRepository : IRepository<AltContact,tblAltContact>, IDisposable
    {
        /// <summary>
        /// Returns a brand new Alternate Contact with the NeedSave flag set and attached to the supplied (parent) Contact.
        /// </summary>
        AltContact AddNewAltContact(Contact parent);

        /// <summary>
        /// Takes the parent Contact as well as the alternate contact being removed.
        /// </summary>
        void Delete(Contact contact, AltContact altContact);
    }
}
