/*
 * Puts an employee id and a Guid token key to otapi/employees/tokenkey and expects an
 * AuthCredentialsModel back; the route has no placeholder for either value.
 */
using System;
using System.Runtime.CompilerServices;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Employee;
using System.Net.NetworkInformation;




namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Employee
{
    [RequestRoute("otapi/employees/tokenkey")]
    public class UpdateAccountTokenKeyRequest : IPut<AlneBex.ServiceModel.Relay.Models.OTAPIModels.Employee.AuthCredentialsModel>
    {
        public int EmployeeId { get; set; }
        public Guid TokenKey { get; set; }
        
    }
}
