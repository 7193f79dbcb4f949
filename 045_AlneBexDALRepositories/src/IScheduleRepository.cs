using System;
using LinqLayer;

namespace AlneBex.DAL.Repositories
{
    /// <summary>
    /// Besides schedules, this repository handles their repeat records, which are linked by a
    /// repeat id.
    /// </summary>
    public interface IScheduleRepository : IRepository<Schedule, tblSchedule>, IDisposable
    {
        /// <summary>
        /// Returns a fresh Repeating Schedule record 
        /// </summary>
        tblScheduleRepeat CreateRepeatingRecord();

        /// <summary>
        /// Acts on every repeat record that shares the given repeatID.
        /// </summary>
        void DeleteRepeatingRecords(int repeatID);

        void SaveRepeatRecord(tblScheduleRepeat repeatItem);
    }
}
