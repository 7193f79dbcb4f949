using System;
using LinqLayer;

namespace AlneBex.DAL.Repositories
{
    /// <summary>
    /// Repository for work codes.
    /// </summary>
    public interface IWorkCodeRepository : IRepository<WorkCode, valTblWorkCode>, IDisposable
    {
    }
}
