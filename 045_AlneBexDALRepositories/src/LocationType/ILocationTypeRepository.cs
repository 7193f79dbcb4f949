using System;

namespace AlneBex.DAL.Repositories.LocationType
{
    /// <summary>
    /// Repository for event locations.
    /// </summary>
    public interface ILocationTypeRepository : IRepository<LinqLayer.EventLocation, LinqLayer.valTblLocation>, IDisposable
    {
    }
}
