using System;
using System.Collections.Generic;
using System.Linq;

namespace AlneBex.DAL.Repositories
{
    public class ToDosRepository : IToDosRepository
    {
        private LinqLayer.ToDoManager todoManager;


        /// <summary>
        /// Constructor
        /// </summary>
        public ToDosRepository(Func<LinqLayer.ToDoManager> toDoManagerFactory)
        {
            // The factory is invoked once; the manager belongs to this repository and is disposed
            // with it.
            this.todoManager = toDoManagerFactory.Invoke();
        }


        private LinqLayer.ToDoManager ToDoManager {
            get { return this.todoManager; }
        }


        public LinqLayer.ToDo Create()
        {
            return ToDoManager.AddNew();
        }

        public void Delete(LinqLayer.ToDo item)
        {
            this.ToDoManager.Delete(item);
        }

        public IList<LinqLayer.ToDo> Get(System.Linq.Expressions.Expression<Func<LinqLayer.PelriNorDataContext, IQueryable<LinqLayer.tblToDo>>> query, Func<IQueryable<LinqLayer.tblToDo>, IQueryable<LinqLayer.tblToDo>> applyAfterCompile, Optimizations.IOptimizationProfile optimization)
        {          
            return this.ToDoManager.LoadQuery(query, applyAfterCompile, optimization?.Options);
        }
    
        public void Save(LinqLayer.ToDo item)
        {
            this.ToDoManager.Save(item);
        }

        public void Save()
        {
            this.ToDoManager.Save();
        }

        public void Dispose()
        {
            this.todoManager.Dispose();
            // Clearing the field drops the reference, so the repository must not be used after
            // Dispose.
            this.todoManager = null;         
        }
    }
}
