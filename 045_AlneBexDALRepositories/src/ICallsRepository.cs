using System;
using LinqLayer;

namespace AlneBex.DAL.Repositories
{
    /// <summary>
    /// Repository for calls.
    /// </summary>
    public interface ICallsRepository : IRepository<Calls, tblCall>, IDisposable
    {
    }
}
