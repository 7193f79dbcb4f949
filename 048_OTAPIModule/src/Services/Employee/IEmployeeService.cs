/*
 * Declares employee access. JwtBearerAuthentication.Validate searches GetEmployees by id for the
 * stored signing key, and SaveEmployeeTokenKey returns a Guid, the type of that key.
 */
using AlneBex.DAL.Repositories;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Employee;
using System.Collections.Generic;
using System;
using Nancy;

namespace OTAPI.Module.Services.Employee
{
  public interface IEmployeeService
  {
    IList<EmployeeModel> GetEmployees(NancyContext context);

    IList<LinqLayer.Employee> GetDeltaEmployeesFromRepository(IEmployeeRepository employeeRepository, DateTime deltaBeginDate, DateTime deltaEndDate, int companyId);

    Guid SaveEmployeeTokenKey(int employeeId);
  }
}
