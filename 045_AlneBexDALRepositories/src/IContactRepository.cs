using System;
using LinqLayer;

namespace AlneBex.DAL.Repositories
{
    /// <summary>
    /// Repository for contacts.
    /// </summary>
    public interface IContactRepository : IRepository<Contact, tblContact>, IDisposable
    {
    }
}
