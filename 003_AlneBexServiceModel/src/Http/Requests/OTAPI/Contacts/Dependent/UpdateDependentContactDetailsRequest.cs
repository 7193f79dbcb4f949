/*
 * Puts an updated DependentModel to otapi/dependents/{dependentextid}; the Guid DependentExtId has
 * that placeholder's name apart from case, and a DependentModel comes back.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Delta;
using System;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Contacts.Dependent
{
    [RequestRoute("otapi/dependents/{dependentextid}")]
    public class UpdateDependentContactDetailsRequest : IPut<DependentModel>
    {
        public Guid DependentExtId { get; set; }
        public DependentModel Dependent { get; set; }
    }
}
