/*
 * Gets employees from /otapi/employees as a list of EmployeeModel and carries no input fields.
 */
using System.Collections.Generic;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Employee;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Employee
{
    [RequestRoute("/otapi/employees")]
    public class GetEmployeesDetailsRequest : IGet<List<EmployeeModel>>
    {

    }
}
