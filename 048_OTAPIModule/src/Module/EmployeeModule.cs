using System;
using Nancy;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Employee;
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
                    return _employeeService.GetEmployees(Context);
                }
                catch (Exception ex)
                {
                    return new Response {StatusCode = HttpStatusCode.BadRequest, ReasonPhrase = ex.Message};
                }
            };
        }
    }
}
