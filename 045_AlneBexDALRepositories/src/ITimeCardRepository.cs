using System;
using LinqLayer;

namespace AlneBex.DAL.Repositories
{
    /// <summary>
    /// Repository for time cards.
    /// </summary>
    public interface ITimeCardRepository : IRepository<TimeCard, tblTimeCard>, IDisposable
    {
    }
}
