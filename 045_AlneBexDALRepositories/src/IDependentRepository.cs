using System;
using LinqLayer;

namespace AlneBex.DAL.Repositories
{
    /// <summary>
    /// Repository for contact dependants, backed by tblFamilyInfo rows and always tied to a parent
    /// Contact.
    /// </summary>
    public interface IDependentRepository : IRepository<ContactDependant,tblFamilyInfo>, IDisposable
    {
        /// <summary>
        /// Returns a brand new Dependent with the NeedSave flag set and attached to the supplied (parent) Contact.
        /// </summary>
        ContactDependant AddNewDependent(Contact parent);

        /// <summary>
        /// Takes the parent Contact as well as the dependant being removed.
        /// </summary>
        void Delete(Contact contact, ContactDependant dependent);
    }
}
