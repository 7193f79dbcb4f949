/*
 * Handles ProjectAssignment records, queried from tblProjectStatus rows, by passing create,
 * delete, query and both saves to one ProjectAssignmentManager. The injected factory creates that
 * manager in the constructor, and every member uses it until Dispose.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using LinqLayer;
using AlneBex.DAL.Optimizations;

namespace AlneBex.DAL.Repositories
{
    public class ProjectAssignmentRepository : IProjectAssignmentRepository
    {
        private ProjectAssignmentManager projectAssignmentManager;

        ProjectAssignmentManager ProjectAssignmentManager
        {
            get { return projectAssignmentManager; }
        }

        public ProjectAssignmentRepository(Func<ProjectAssignmentManager> projectAssignmentManagerFactory)
        {
            // The factory runs once here. If it returns null, every later call throws.
            projectAssignmentManager = projectAssignmentManagerFactory();
        }

        public ProjectAssignment Create()
        {
            return ProjectAssignmentManager.AddNew();
        }

        public void Delete(ProjectAssignment item)
        {
            ProjectAssignmentManager.Delete(item);
        }

        public IList<LinqLayer.ProjectAssignment> Get(Expression<Func<PelriNorDataContext, IQueryable<tblProjectStatus>>> query, Func<IQueryable<LinqLayer.tblProjectStatus>, IQueryable<LinqLayer.tblProjectStatus>> applyAfterCompile, IOptimizationProfile optimization)
        {
            // A null optimization profile yields null options for LoadQuery. Otherwise the
            // profile's Options are passed.
            return ProjectAssignmentManager.LoadQuery(query, applyAfterCompile, optimization != null ? optimization.Options : null);
        }

        public void Save(LinqLayer.ProjectAssignment item)
        {
            ProjectAssignmentManager.Save(item);
        }

        public void Save()
        {
            // Calls the manager's Save with no item, unlike the overload that takes a
            // ProjectAssignment.
            ProjectAssignmentManager.Save();
        }

        public void Dispose()
        {
            // Clears the field after disposal, so this repository cannot be used again.
            projectAssignmentManager.Dispose();
            projectAssignmentManager = null;
        }
    }
}
