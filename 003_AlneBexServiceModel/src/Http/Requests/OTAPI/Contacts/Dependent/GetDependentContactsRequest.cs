/*
 * Gets dependent contacts from /otapi/dependents as a list of DependentModel and carries no input
 * fields.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels;
using System.Collections.Generic;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Contacts.Dependent
{
    [RequestRoute("/otapi/dependents")]
    public class GetDependentContactsRequest : IGet<List<DependentModel>>
    {

    }
}
