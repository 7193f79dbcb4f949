/*
 * Wraps company info rows from a LINQ to SQL context in MyCompanyInfo1 objects and keeps every
 * wrapper it hands out in a cache held by this instance. Get runs a compiled query and, for each
 * row, returns the cached wrapper with the same company ID, so repeated reads give back the same
 * object. Create only adds a new wrapper to the cache. Rows reach the database through Save, which
 * inserts wrappers whose IDs are not yet in the table and then submits all pending changes.
 * Dispose disposes the context and empties the cache.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace AlneBex.DAL.Repositories.MyCompany
{
    public class MyCompany1Repository : IMyCompany1Repository
    {
        // Put companies in local Cache:
        private List<LinqLayer.MyCompany.MyCompanyInfo1> _cache = new List<LinqLayer.MyCompany.MyCompanyInfo1>();
       
        //Dbcontext:
        private LinqLayer.PelriNorDataContext _db;

        private List<LinqLayer.MyCompany.MyCompanyInfo1> Cache
        {
            get { return this._cache; }
        }

        private LinqLayer.PelriNorDataContext Db
        {
            get { return this._db; }
        }


        public MyCompany1Repository(Func<LinqLayer.PelriNorDataContext> pelriNorDataContextFactory)
        {
            this._db = pelriNorDataContextFactory.Invoke();
            // With deferred loading off, related rows are loaded only through the LoadOptions that
            // a profile supplies in Get.
            this.Db.DeferredLoadingEnabled = false;
        }


        public LinqLayer.MyCompany.MyCompanyInfo1 Create()
        {
            // The new row is not attached to the context; it is inserted only when a later Save
            // finds its ID missing from the table.
            var newItem = new LinqLayer.MyCompany.MyCompanyInfo1(new LinqLayer.tblMyCompanyInfo());
            this.Cache.Add(newItem);

            return newItem;
        }

        public void Delete(LinqLayer.MyCompany.MyCompanyInfo1 item)
        {
            throw new NotImplementedException();
        }

        public IList<LinqLayer.MyCompany.MyCompanyInfo1> Get(System.Linq.Expressions.Expression<Func<LinqLayer.PelriNorDataContext, IQueryable<LinqLayer.tblMyCompanyInfo>>> query, Func<IQueryable<LinqLayer.tblMyCompanyInfo>, IQueryable<LinqLayer.tblMyCompanyInfo>> applyAfterCompile, Optimizations.IOptimizationProfile optimization = null)
        {
            // A null step becomes the identity, so the compiled query's rows are used unchanged.
            if (applyAfterCompile == null) applyAfterCompile = (x) => { return x;  };

            var output = new List<LinqLayer.MyCompany.MyCompanyInfo1>();

            // Apply all the stuff to build the query
            var lin = System.Data.Linq.CompiledQuery.Compile(query);
            // Assigning LoadOptions can throw, for instance once this context has already run a
            // query; the error goes to HandleExceptionXML and the query still runs with the
            // options already in place.
            try
            {
                if (optimization?.Options != null)
                {
                    this.Db.LoadOptions = optimization.Options;
                }
            }
            catch (Exception ex)
            {
                LinqLayer.Utility.HandleExceptionXML(ex);
            }

            // Execute query, but take corresponding companies from local cache if possible
            foreach (var companyInfo in applyAfterCompile(lin(this.Db)))
            {
                // Linear search by company ID. For example, if an earlier Get or Create cached the
                // wrapper for ID 7, a row with ID 7 returns that same wrapper, with any unsaved
                // edits, instead of a wrapper around the fresh row.
                var local = Cache.FirstOrDefault(x => x.CompanyID == companyInfo.fldCompanyID);

                if (local == null)
                {
                    local = new LinqLayer.MyCompany.MyCompanyInfo1(companyInfo);
                    Cache.Add(local);
                }

                output.Add(local);
            }

            return output;
        }

        public void Save(LinqLayer.MyCompany.MyCompanyInfo1 item)
        {
            // The ID check is a database query; only when the ID is absent is the wrapped row
            // queued for insert.
            if (!Db.tblMyCompanyInfos.Select(x => x.fldCompanyID).Contains(item.CompanyID))
            {
                this.Db.tblMyCompanyInfos.InsertOnSubmit(item.MyCompanyInfoTable);
            }

            // SubmitChanges also writes every other change the context tracks, not just the change
            // to this item.
            this.Db.SubmitChanges(System.Data.Linq.ConflictMode.ContinueOnConflict);
        }
    
        public void Save()
        {
            var allCompanies = Db.tblMyCompanyInfos.Select(x => x.fldCompanyID);
            // allCompanies stays a query, so the Contains test asks the database once for each
            // cached wrapper; wrappers whose IDs are absent are collected for insert.
            var items = this.Cache
                            .Where(x => !allCompanies.Contains(x.CompanyID))
                            .Select(x => x.MyCompanyInfoTable)
                            .ToList();

            // An insert is queued only when something is missing, but SubmitChanges runs either
            // way so that updates to tracked rows are written.
            if (items.Count > 0)
            {
                this.Db.tblMyCompanyInfos.InsertAllOnSubmit(items);
            }

            this.Db.SubmitChanges(System.Data.Linq.ConflictMode.ContinueOnConflict);
        }


        public void Dispose()
        {
            this._db.Dispose();
            // Cached wrappers are dropped and the context reference is cleared, so the instance
            // cannot be used after this.
            this._cache.Clear();

            this._db = null;
        }
    }
}
