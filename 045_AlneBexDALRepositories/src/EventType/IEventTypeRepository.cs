using System;

namespace AlneBex.DAL.Repositories.EventType
{
    /// <summary>
    /// Repository for event types, read from the schedule colour table.
    /// </summary>
    public interface IEventTypeRepository : IRepository<LinqLayer.EventType, LinqLayer.valTblScheduleColor>, IDisposable
    {
    }
}
