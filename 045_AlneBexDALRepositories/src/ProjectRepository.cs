/*
 * Serves Project records from tblProject rows by forwarding create, delete, query and save calls
 * to one ProjectManager that the injected factory builds in the constructor. That single manager
 * serves every call until Dispose releases it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using LinqLayer;
using AlneBex.DAL.Optimizations;

namespace AlneBex.DAL.Repositories
{
    public class ProjectRepository : IProjectRepository
    {
        private ProjectManager projectManager;

        ProjectManager ProjectManager
        {
            get { return projectManager; }
        }

        public ProjectRepository(Func<ProjectManager> projectManagerFactory)
        {
            // The factory runs once per repository, and every later call reuses its result.
            projectManager = projectManagerFactory();
        }

        public Project Create()
        {
            return ProjectManager.AddNew();
        }

        public void Delete(Project item)
        {
            ProjectManager.Delete(item);
        }

        public IList<LinqLayer.Project> Get(Expression<Func<PelriNorDataContext, IQueryable<tblProject>>> query, Func<IQueryable<tblProject>, IQueryable<tblProject>> applyAfterCompile, IOptimizationProfile optimization)
        {
            // A null optimization profile passes null options to LoadQuery. Any other profile
            // passes its Options.
            return ProjectManager.LoadQuery(query, applyAfterCompile, optimization != null ? optimization.Options : null);
        }

        public void Save(LinqLayer.Project item)
        {
            ProjectManager.Save(item);
        }

        public void Save()
        {
            ProjectManager.Save();
        }

        public void Dispose()
        {
            // After this the field is null, so any further call, including a second Dispose,
            // throws a NullReferenceException.
            projectManager.Dispose();
            projectManager = null;
        }
    }
}
