/*
 * Gives read access to event locations through an EventLocationManager that the injected factory
 * builds once, when the repository is constructed. Only Get and Dispose do work. Get forwards a
 * query over valTblLocation rows, an optional step applied after compilation, and the profile's
 * load options to the manager's LoadQuery. Create, Delete and both Save overloads throw
 * NotImplementedException. Dispose disposes the manager and clears the field, so the repository
 * can be used only until then.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using LinqLayer;
namespace AlneBex.DAL.Repositories.LocationType
{
    public class LocationTypeRepository : ILocationTypeRepository
    {
        #region Constructor
        private LinqLayer.EventLocationManager eventLocationManager;


        /// <summary>
        /// Constructor
        /// </summary>
        public LocationTypeRepository(Func<LinqLayer.EventLocationManager> eventManagerFactory)
        {
            // The factory is invoked once; the manager belongs to this repository and is disposed
            // in Dispose.
            this.eventLocationManager = eventManagerFactory.Invoke();
        }
        #endregion

        #region AccessorMethods
        private LinqLayer.EventLocationManager EventLocationManager
        {
            get { return this.eventLocationManager; }
        }
        #endregion

        #region CRUD
        public LinqLayer.EventLocation Create()
        {
            throw new NotImplementedException();
        }

        public void Delete(LinqLayer.EventLocation item)
        {
            throw new NotImplementedException();
        }

        public void Dispose()
        {
            this.eventLocationManager.Dispose();
            // After this, calls that reach the manager fail on null.
            this.eventLocationManager = null;         
        }

        /// <summary>
        /// Both trailing parameters default to null, so a caller may pass just the query; without a
        /// profile, null load options go to the manager.
        /// </summary>
        public IList<LinqLayer.EventLocation> Get(System.Linq.Expressions.Expression<Func<LinqLayer.PelriNorDataContext, IQueryable<LinqLayer.valTblLocation>>> query, Func<IQueryable<LinqLayer.valTblLocation>, IQueryable<LinqLayer.valTblLocation>> applyAfterCompilation = null, Optimizations.IOptimizationProfile optimization = null)
        {
            return this.EventLocationManager.LoadQuery(query, applyAfterCompilation, optimization?.Options);
        }

        public void Save(LinqLayer.EventLocation item)
        {
            throw new NotImplementedException();
        }

        public void Save()
        {
            throw new NotImplementedException();
        }
        #endregion
    }
}
