/*
 * Gives access to event types through an EventTypeManager that the injected factory builds once,
 * when the repository is constructed. Create and Get forward to the manager. Get passes on the
 * query, the step applied after compilation, and the profile's load options, or null when no
 * profile is given. Delete and both Save overloads throw NotImplementedException, so this
 * repository can create and read event types but cannot persist or remove them. Dispose disposes
 * the manager and clears the field, so the repository must not be used after that.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using LinqLayer;
namespace AlneBex.DAL.Repositories.EventType
{
    public class EventTypeRepository : IEventTypeRepository
    {
        #region Constructor
        private LinqLayer.EventTypeManager eventTypeManager;


        /// <summary>
        /// Constructor
        /// </summary>
        public EventTypeRepository(Func<LinqLayer.EventTypeManager> eventTypeManagerFactory)
        {
            // The factory is invoked exactly once; the manager it returns belongs to this
            // repository and is disposed with it.
            this.eventTypeManager = eventTypeManagerFactory.Invoke();
        }
        #endregion

        #region AccessorMethods
        private LinqLayer.EventTypeManager EventTypeManager
        {
            get { return this.eventTypeManager; }
        }
        #endregion

        #region CRUD
        public LinqLayer.EventType Create()
        {
            return EventTypeManager.AddNew();
        }

        public void Delete(LinqLayer.EventType item)
        {
            throw new NotImplementedException();
        }

        public IList<LinqLayer.EventType> Get(System.Linq.Expressions.Expression<Func<LinqLayer.PelriNorDataContext, IQueryable<LinqLayer.valTblScheduleColor>>> query, Func<IQueryable<LinqLayer.valTblScheduleColor>, IQueryable<LinqLayer.valTblScheduleColor>> applyAfterCompilation, Optimizations.IOptimizationProfile optimization)
        {
            // The query reads valTblScheduleColor rows, and the manager turns them into EventType
            // objects.
            return this.EventTypeManager.LoadQuery(query, applyAfterCompilation, optimization?.Options);
        }

        public void Save(LinqLayer.EventType item)
        {
            throw new NotImplementedException();
        }

        public void Save()
        {
            throw new NotImplementedException();
        }

        public void Dispose()
        {
            this.eventTypeManager.Dispose();
            // Clearing the field drops the reference, so a second Dispose or any later call fails
            // on null.
            this.eventTypeManager = null;         
        }
        #endregion
    }
}
