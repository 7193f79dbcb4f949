/*
 * Posts a new DependentModel, held in Dependent, to otapi/dependents and expects a DependentModel
 * back.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels;
namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Contacts.Dependent
{
    [RequestRoute("otapi/dependents")]
    public class CreateDependentContactDetailsRequest : IPost<DependentModel>
    {
        public DependentModel Dependent { get; set; }
    }
}
