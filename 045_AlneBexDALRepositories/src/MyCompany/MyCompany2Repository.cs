/*
 * Wraps tblMyCompanyInfo2 rows in MyCompanyInfo2 objects and caches every wrapper it hands out, so
 * reads of the same company ID return the same object. Create queues the new row for insert on the
 * context at once, so both Save overloads only call SubmitChanges. Get compiles the query, applies
 * an optional profile's load options, and maps each row through the cache. Dispose disposes the
 * context and empties the cache.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace AlneBex.DAL.Repositories.MyCompany
{
    public class MyCompany2Repository : IMyCompany2Repository
    {
        // Put companies in local Cache:
        private List<LinqLayer.MyCompany.MyCompanyInfo2> _cache = new List<LinqLayer.MyCompany.MyCompanyInfo2>();
       
        //Dbcontext:
        private LinqLayer.PelriNorDataContext _db;


        private List<LinqLayer.MyCompany.MyCompanyInfo2> Cache
        {
            get { return this._cache; }
        }

        private LinqLayer.PelriNorDataContext Db
        {
            get { return this._db; }
        }


        public MyCompany2Repository(Func<LinqLayer.PelriNorDataContext> pelriNorDataContextFactory)
        {
            this._db = pelriNorDataContextFactory.Invoke();
            // With deferred loading off, related rows are loaded only through the LoadOptions that
            // a profile supplies.
            this.Db.DeferredLoadingEnabled = false;
        }


        public LinqLayer.MyCompany.MyCompanyInfo2 Create()
        {
            var newRow = new LinqLayer.tblMyCompanyInfo2();
            // Because the row is queued here, the next Save writes it, whichever item is passed to
            // that Save.
            this.Db.GetTable<LinqLayer.tblMyCompanyInfo2>().InsertOnSubmit(newRow);
            var newItem = new LinqLayer.MyCompany.MyCompanyInfo2(newRow);
            // The new row is queued for insert on the context and the item is cached.
            this.Cache.Add(newItem);

            return newItem;
        }

        public void Delete(LinqLayer.MyCompany.MyCompanyInfo2 item)
        {
            throw new NotImplementedException();
        }

        public IList<LinqLayer.MyCompany.MyCompanyInfo2> Get(System.Linq.Expressions.Expression<Func<LinqLayer.PelriNorDataContext, IQueryable<LinqLayer.tblMyCompanyInfo2>>> query, Func<IQueryable<LinqLayer.tblMyCompanyInfo2>, IQueryable<LinqLayer.tblMyCompanyInfo2>> applyAfterCompile, Optimizations.IOptimizationProfile optimization = null)
        {
            // A null step becomes the identity, so the compiled rows are used unchanged.
            if (applyAfterCompile == null) applyAfterCompile = (x) => { return x; };

            var output = new List<LinqLayer.MyCompany.MyCompanyInfo2>();

            // Apply all the stuff to build the query
            var lin = System.Data.Linq.CompiledQuery.Compile(query);
            // Assigning LoadOptions can throw once the context has run a query; the error is
            // passed to HandleExceptionXML and the query proceeds.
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
            foreach (var companyInfo2 in applyAfterCompile(lin(this.Db)))
            {
                // Linear search by company ID; a row whose ID is already cached returns the
                // existing wrapper rather than one around the fresh row.
                var local = Cache.FirstOrDefault(x => x.CompanyID == companyInfo2.fldCompanyID);

                if (local == null)
                {
                    local = new LinqLayer.MyCompany.MyCompanyInfo2(companyInfo2);
                    Cache.Add(local);
                }

                output.Add(local);
            }

            return output;
        }

        public void Save(LinqLayer.MyCompany.MyCompanyInfo2 item)
        {
            // Writes every pending change on the context, including rows queued by Create.
            this.Db.SubmitChanges(System.Data.Linq.ConflictMode.ContinueOnConflict);
        }
    
        public void Save()
        {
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
