using System;
using LinqLayer;

namespace AlneBex.DAL.Repositories
{
    /// <summary>
    /// Repository for activities, mapped onto tblCurrentEvent rows.
    /// </summary>
    public interface IActivityRepository : IRepository<Activity, tblCurrentEvent>, IDisposable
    {
    }
}
