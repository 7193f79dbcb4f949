using System;
using LinqLayer;

namespace AlneBex.DAL.Repositories
{
    /// <summary>
    /// Repository for projects.
    /// </summary>
    public interface IProjectRepository : IRepository<Project, tblProject>, IDisposable
    {
    }
}
