/*
 * Forwards create, delete, query and save calls for Calls records, queried from tblCall rows, to
 * one CallsManager that the injected factory builds in the constructor. Everything made or loaded
 * through this instance shares that manager until Dispose.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using LinqLayer;
using AlneBex.DAL.Optimizations;

namespace AlneBex.DAL.Repositories
{
    public class CallsRepository : ICallsRepository
    {
        private CallsManager callsManager;

        CallsManager CallsManager
        {
            get { return callsManager; }
        }

        public CallsRepository(Func<CallsManager> callsManagerFactory)
        {
            callsManager = callsManagerFactory();
        }

        public Calls Create()
        {
            return CallsManager.AddNew();
        }

        public void Delete(Calls item)
        {
            CallsManager.Delete(item);
        }

        public IList<LinqLayer.Calls> Get(Expression<Func<PelriNorDataContext, IQueryable<tblCall>>> query, Func<IQueryable<LinqLayer.tblCall>, IQueryable<LinqLayer.tblCall>> applyAfterCompilation, IOptimizationProfile optimization)
        {
            // When optimization is null, LoadQuery gets null options. Otherwise it gets the
            // profile's Options value.
            return CallsManager.LoadQuery(query, applyAfterCompilation, optimization != null ? optimization.Options : null);
        }

        public void Save(LinqLayer.Calls item)
        {
            CallsManager.Save(item);
        }

        /// <summary>
        /// This overload hands the save to the manager with no item, unlike Save(item).
        /// </summary>
        public void Save()
        {
            CallsManager.Save();
        }

        public void Dispose()
        {
            // Dispose leaves the field null, so this instance cannot be used again.
            callsManager.Dispose();
            callsManager = null;
        }
    }
}
