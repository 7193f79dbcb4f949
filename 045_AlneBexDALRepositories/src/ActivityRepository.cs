/*
 * Exposes activity records, queried from tblCurrentEvent rows, by forwarding each call to one
 * ActivityManager that the injected factory builds in the constructor. Create, Delete, Get and
 * both Save overloads all go to that same manager, so it serves every call on this instance until
 * Dispose releases it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using LinqLayer;
using AlneBex.DAL.Optimizations;

namespace AlneBex.DAL.Repositories
{
    public class ActivityRepository : IActivityRepository
    {
        private ActivityManager activityManager;

        ActivityManager ActivityManager
        {
            get { return activityManager; }
        }

        /// <summary>
        /// The factory runs once per repository, and every later call reuses the manager it
        /// returned.
        /// </summary>
        public ActivityRepository(Func<ActivityManager> activityManagerFactory)
        {
            activityManager = activityManagerFactory();
        }

        public Activity Create()
        {
            return ActivityManager.AddNew();
        }

        public void Delete(Activity item)
        {
            ActivityManager.Delete(item);
        }

        public IList<LinqLayer.Activity> Get(Expression<Func<PelriNorDataContext, IQueryable<tblCurrentEvent>>> query, Func<IQueryable<LinqLayer.tblCurrentEvent>, IQueryable<LinqLayer.tblCurrentEvent>> applyAfterCompile, IOptimizationProfile optimization)
        {
            // A null optimization profile passes null options to LoadQuery instead of throwing.
            // Any other profile passes its Options.
            return ActivityManager.LoadQuery(query, applyAfterCompile, optimization != null ? optimization.Options : null);
        }

        public void Save(LinqLayer.Activity item)
        {
            ActivityManager.Save(item);
        }

        public void Save()
        {
            ActivityManager.Save();
        }

        /// <summary>
        /// After this the field is null, so any further call on this instance, including a second
        /// Dispose, ends in a NullReferenceException.
        /// </summary>
        public void Dispose()
        {
            activityManager.Dispose();
            activityManager = null;
        }
    }
}
