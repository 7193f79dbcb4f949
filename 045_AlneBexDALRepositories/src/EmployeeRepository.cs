/*
 * Exposes employee records, queried from tblEmployee rows, by forwarding each call to one
 * EmployeeManager that the injected factory builds in the constructor. Create, Delete, Get and
 * both Save overloads all reach that same manager, which serves every call on this instance until
 * Dispose releases it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using LinqLayer;
using AlneBex.DAL.Optimizations;

namespace AlneBex.DAL.Repositories
{
    public class EmployeeRepository : IEmployeeRepository
    {
        private EmployeeManager employeeManager;

        EmployeeManager EmployeeManager
        {
            get { return employeeManager; }
        }

        public EmployeeRepository(Func<EmployeeManager> employeeManagerFactory)
        {
            // The factory runs once per repository, and every later call reuses its result.
            employeeManager = employeeManagerFactory();
        }

        public Employee Create()
        {
            return EmployeeManager.AddNew();
        }

        public void Delete(Employee item)
        {
            EmployeeManager.Delete(item);
        }

        public IList<LinqLayer.Employee> Get(Expression<Func<PelriNorDataContext, IQueryable<tblEmployee>>> query, Func<IQueryable<LinqLayer.tblEmployee>, IQueryable<LinqLayer.tblEmployee>> applyAfterCompile, IOptimizationProfile optimization)
        {
            // A null optimization profile passes null options to LoadQuery. Any other profile
            // passes its Options.
            return EmployeeManager.LoadQuery(query, applyAfterCompile, optimization != null ? optimization.Options : null);
        }

        public void Save(LinqLayer.Employee item)
        {
            EmployeeManager.Save(item);
        }

        public void Save()
        {
            EmployeeManager.Save();
        }

        public void Dispose()
        {
            // After this the field is null, so any further call, including a second Dispose,
            // throws a NullReferenceException.
            employeeManager.Dispose();
            employeeManager = null;
        }
    }
}
