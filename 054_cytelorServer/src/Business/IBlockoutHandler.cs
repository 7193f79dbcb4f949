using System.Collections.Generic;
using cytelor.Business;
using cytelor.Data;
using NodaTime;

namespace cytelor.Server.Business
{
    /// <summary>
    /// Turns events and availability into the times a staff member is blocked out.
    /// </summary>
    public interface IBlockoutHandler
    {
        IEnumerable<BlockoutTime> Convert(IEnumerable<ISchedule> source);
        IEnumerable<BlockoutTime> Invert(IEnumerable<AvailabilityTime> source, Interval interval);
        IEnumerable<BlockoutTime> Merge(params IEnumerable<BlockoutTime>[] sources);
    }
}
