/*
 * Async contract for listing, finding, creating and updating QuickBooks Online employees.
 */
using Intuit.Ipp.Data;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace QuickBooksOnline.Services.Interfaces
{
    public interface IEmployeeService
    {
        Task<List<Employee>> GetAllEmployeesAsync();
        /// <summary>
        /// Lookups take either an employee object or an id, each with a deleted flag that defaults
        /// to false.
        /// </summary>
        Task<Employee> GetEmployeeAsync(Employee employee, bool deleted = false);
        Task<Employee> GetEmployeeAsync(string employeeId, bool deleted = false);
        Task<Employee> CreateEmployeeAsync(Employee employee);
        Task<Employee> UpdateEmployeeAsync(Employee employee);
    }
}
