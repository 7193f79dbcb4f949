/*
 * Manages schedules from tblSchedule rows, plus their tblScheduleRepeat records, through one
 * ScheduleManager built by the injected factory. Besides the usual create, delete, query and save,
 * it makes blank repeat records, deletes a whole repeating group by its repeat ID, and updates a
 * repeat record. Every member works on that single manager until Dispose clears it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using LinqLayer;
using AlneBex.DAL.Optimizations;

namespace AlneBex.DAL.Repositories
{
    public class ScheduleRepository : IScheduleRepository
    {
        private ScheduleManager scheduleManager;

        ScheduleManager ScheduleManager
        {
            get { return scheduleManager; }
        }

        public ScheduleRepository(Func<ScheduleManager> scheduleManagerFactory)
        {
            scheduleManager = scheduleManagerFactory();
        }

        public Schedule Create()
        {
            return ScheduleManager.AddNew();
        }

        public tblScheduleRepeat CreateRepeatingRecord()
        {
            // The blank record comes straight from the manager, and nothing is set on it here.
            return ScheduleManager.CreateBlankRepeatingRecord();
        }

        public void Delete(Schedule item)
        {
            ScheduleManager.Delete(item);
        }

        public void DeleteRepeatingRecords(int repeatID)
        {
            // repeatID is passed unchanged, and the manager deletes the group it names rather than
            // a single schedule.
            ScheduleManager.DeleteRepeatingGroup(repeatID);
        }

        public IList<LinqLayer.Schedule> Get(Expression<Func<PelriNorDataContext, IQueryable<tblSchedule>>> query, Func<IQueryable<tblSchedule>, IQueryable<tblSchedule>> applyAfterCompile, IOptimizationProfile optimization)
        {
            // A null optimization profile sends null options to LoadQuery.
            return ScheduleManager.LoadQuery(query, applyAfterCompile, optimization != null ? optimization.Options : null);
        }

        public void Save(LinqLayer.Schedule item)
        {
            ScheduleManager.Save(item);
        }

        public void SaveRepeatRecord(tblScheduleRepeat repeatItem)
        {
            // Calls the manager's UpdateRepeatRecord through the field rather than the property,
            // and both give the same object.
            scheduleManager.UpdateRepeatRecord(repeatItem);
        }

        public void Save()
        {
            ScheduleManager.Save();
        }

        public void Dispose()
        {
            // After this the field is null, so any later call on this repository throws.
            scheduleManager.Dispose();
            scheduleManager = null;
        }
    }
}
