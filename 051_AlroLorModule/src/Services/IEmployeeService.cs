using System;
using System.Collections.Generic;
using Common.Logging;
using System.Linq.Expressions;
using AlneBex.DAL.Repositories;
using LinqLayer;
using AlneBex.DAL.Optimizations;
using System.Linq;
using AutoMapper;
using AlroLor.Module.Models;

namespace AlroLor.Module.Services
{
    public interface IEmployeeService
    {
        List<EmployeeModel> GetEmployees(Func<Employee, bool> predicate = null);
        EmployeeModel GetEmployee(Func<Employee, bool> predicate);
        void UpdateEmployee(EmployeeModel employeeDetails);
    }
}
