/*
 * Gives access to time cards by forwarding every operation to a TimeCardManager that the injected
 * factory builds once: Create, Delete, Get, both Save overloads and Dispose each make one call on
 * the manager. Get passes on the query over tblTimeCard rows, the step applied after compilation,
 * and the profile's load options, or null when there is no profile. When deletes and saves reach
 * the database is left to the manager.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace AlneBex.DAL.Repositories
{
    public class TimeCardRepository : ITimeCardRepository
    {
        private LinqLayer.TimeCardManager timeCardManager;


        /// <summary>
        /// Constructor
        /// </summary>
        public TimeCardRepository(Func<LinqLayer.TimeCardManager> timeCardManagerFactory)
        {
            // The factory is invoked once; the manager belongs to this repository and is disposed
            // with it.
            this.timeCardManager = timeCardManagerFactory.Invoke();
        }


        private LinqLayer.TimeCardManager TimeCardManager
        {
            get { return this.timeCardManager; }
        }


        public LinqLayer.TimeCard Create()
        {
            return TimeCardManager.AddNew();
        }

        public void Delete(LinqLayer.TimeCard item)
        {
            this.TimeCardManager.Delete(item);
        }

        public IList<LinqLayer.TimeCard> Get(System.Linq.Expressions.Expression<Func<LinqLayer.PelriNorDataContext, IQueryable<LinqLayer.tblTimeCard>>> query, Func<IQueryable<LinqLayer.tblTimeCard>, IQueryable<LinqLayer.tblTimeCard>> applyAfterCompile, Optimizations.IOptimizationProfile optimization)
        {          
            return this.TimeCardManager.LoadQuery(query, applyAfterCompile, optimization?.Options);
        }
    
        public void Save(LinqLayer.TimeCard item)
        {
            this.TimeCardManager.Save(item);
        }

        public void Save()
        {
            this.TimeCardManager.Save();
        }

        public void Dispose()
        {
            this.timeCardManager.Dispose();
            // Clearing the field drops the reference, so the repository must not be used after
            // Dispose.
            this.timeCardManager = null;         
        }
    }
}
