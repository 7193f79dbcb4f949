using System;
using LinqLayer;

namespace AlneBex.DAL.Repositories
{
    /// <summary>
    /// Repository for project assignments, mapped onto tblProjectStatus rows.
    /// </summary>
    public interface IProjectAssignmentRepository : IRepository<ProjectAssignment, tblProjectStatus>, IDisposable
    {
    }
}
