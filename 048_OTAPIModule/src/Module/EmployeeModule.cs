using System;
using System.Linq;
using Nancy;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Employee;
using OTAPI.Module.Security.Extensions;
using OTAPI.Module.Services.Employee;

namespace OTAPI.Module.Module
{
    // Module for retrieving "employees"
    public class EmployeeModule : NancyModule
    {
        private readonly IEmployeeService _employeeService;

        public EmployeeModule(IEmployeeService employeeService) : base("otapi/employees")
        {
            _employeeService = employeeService;
            Get["/"] = args =>
            {
                try
                {
                    // The caller's company's employees, as every other list.
                    var employees = _employeeService.GetEmployees(Context).Where(x => x.Credentials.CompanyId == Context.CurrentUser.GetCompanyId()).ToList();
                    // The stored password and the key of the current sign-in stay on the server.
                    employees.Each(x => { x.Credentials.EncryptedPassword = null; x.Credentials.TokenKey = Guid.Empty; });
                    return employees;
                }
                catch (Exception ex)
                {
                    return new Response {StatusCode = HttpStatusCode.BadRequest, ReasonPhrase = ex.Message};
                }
            };
        }
    }
}
