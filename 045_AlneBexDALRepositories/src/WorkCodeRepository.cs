/*
 * Gives access to work codes by forwarding every operation to a WorkCodeManager that the injected
 * factory builds once: Create, Delete, Get, both Save overloads and Dispose each make one call on
 * the manager. Get passes on the query over valTblWorkCode rows, the step applied after
 * compilation, and the profile's load options, or null without a profile. When deletes and saves
 * reach the database is left to the manager.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace AlneBex.DAL.Repositories
{
    public class WorkCodeRepository : IWorkCodeRepository
    {
        private LinqLayer.WorkCodeManager workCodeManager;


        public WorkCodeRepository(Func<LinqLayer.WorkCodeManager> workCodeManagerFactory)
        {
            // The factory is invoked once; the manager belongs to this repository and is disposed
            // with it.
            this.workCodeManager = workCodeManagerFactory.Invoke();
        }


        private LinqLayer.WorkCodeManager WorkCodeManager
        {
            get { return this.workCodeManager; }
        }


        public LinqLayer.WorkCode Create()
        {
            return WorkCodeManager.AddNew();
        }

        public void Delete(LinqLayer.WorkCode item)
        {
            this.WorkCodeManager.Delete(item);
        }

        public IList<LinqLayer.WorkCode> Get(System.Linq.Expressions.Expression<Func<LinqLayer.PelriNorDataContext, IQueryable<LinqLayer.valTblWorkCode>>> query, Func<IQueryable<LinqLayer.valTblWorkCode>, IQueryable<LinqLayer.valTblWorkCode>> applyAfterCompilation, Optimizations.IOptimizationProfile optimization)
        {           
            return this.WorkCodeManager.LoadQuery(query, applyAfterCompilation, optimization?.Options);
        }
    
        public void Save(LinqLayer.WorkCode item)
        {
            this.WorkCodeManager.Save(item);
        }

        public void Save()
        {
            this.WorkCodeManager.Save();
        }

        public void Dispose()
        {
            this.workCodeManager.Dispose();
            // Clearing the field drops the reference, so the repository must not be used after
            // Dispose.
            this.workCodeManager = null;         
        }
    }
}
