/*
 * Wraps the Intuit SDK services for employee records, running each synchronous SDK call inside
 * Task.Factory.StartNew so callers get a task. The constructor builds an AuthService and takes a
 * query service and a data service from it. Lookups either query on display name or fetch by Id.
 * Updates reuse the name lookup to pick up the stored record before sending a sparse update.
 */
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Intuit.Ipp.Data;
using Intuit.Ipp.QueryFilter;
using QuickBooksOnline.Services.Interfaces;

namespace QuickBooksOnline.Services.Implementations
{
  public class EmployeeService : IEmployeeService
  {
    private readonly Intuit.Ipp.DataService.DataService _dataService;
    private readonly QueryService<Employee> _queryService;
    private readonly IAuthService _authService;

    public EmployeeService()
    {
      _authService = new AuthService();
      _queryService = _authService.GetQueryService<Employee>();
      _dataService = _authService.GetDataService();
    }

    public async Task<List<Employee>> GetAllEmployeesAsync()
    {
      return await Task.Factory.StartNew(() =>
      {
        // FindAll is asked for at most 500 records starting at position 1, so records beyond the
        // first 500 are not returned.
        var employees = _dataService.FindAll(new Employee(), 1, 500);
        return employees.ToList();
      });
    }

    public async Task<Employee> GetEmployeeAsync(Employee employee, bool deleted=false)
    {
      return await Task.Factory.StartNew(() =>
      {
        if (employee.DisplayName == null)
        {
          return null;
        }
        // Single quotes are escaped with a backslash so the name stays inside the quoted literal,
        // for example Bob's Crew becomes Bob\'s Crew. The bool interpolates as True or False, so
        // deleted=false queries Active=True.
        string name = employee.DisplayName.Replace("'", @"\'");
        var resultEmployee = _queryService.ExecuteIdsQuery($"SELECT * FROM Employee WHERE DisplayName='{name}' AND Active={!deleted}").FirstOrDefault();
        return resultEmployee;
      });
    }

    public async Task<Employee> GetEmployeeAsync(string employeeId, bool deleted=false)
    {
      return await Task.Factory.StartNew(() =>
      {
        var result = _dataService.FindById(new Employee {Id = employeeId});
        // With deleted left false, an inactive record is reported as null; with deleted true the
        // record comes back whatever its Active flag.
        if (!deleted && !result.Active)
        {
          result = null;
        }
        return result;
      });
    }

    public async Task<Employee> CreateEmployeeAsync(Employee employee)
    {
      return await Task.Factory.StartNew(() =>
      {
        var result = _dataService.Add(employee);
        return result;
      });
    }

    public async Task<Employee> UpdateEmployeeAsync(Employee employee)
    {
      return await Task.Factory.StartNew(() =>
      {
        // Looks the employee up by display name among active records first, then among inactive
        // ones.
        var existingEmployee = GetEmployeeAsync(employee).Result ?? GetEmployeeAsync(employee, true).Result;

        if (existingEmployee != null)
        {
          // Overwrites the caller's SyncToken with the stored one so the update is sent against
          // the current version of the record; when no stored record is found, the caller's token
          // is used as it stands.
          if (employee.SyncToken != existingEmployee.SyncToken)
          {
            employee.SyncToken = existingEmployee.SyncToken;
          }
        }

        // Marks the update as sparse, so only the fields set on the passed employee are changed.
        employee.sparse = true;
        employee.sparseSpecified = true;

        if (existingEmployee != null)
        {
          // ActiveSpecified is set only when the Active flag differs from the stored one, so the
          // flag is sent only when it changes.
          if (existingEmployee.Active != employee.Active)
          {
            employee.ActiveSpecified = true;
          }
        }

        var result = _dataService.Update(employee);
        return result;
      });
    }
  }
}
