using System;
using LinqLayer;

namespace AlneBex.DAL.Repositories
{
    /// <summary>
    /// Repository for employees.
    /// </summary>
    public interface IEmployeeRepository : IRepository<Employee, tblEmployee>, IDisposable
    {
    }
}
