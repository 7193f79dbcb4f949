/*
 * Deletes one dependent, identified by the Guid DependentExtId that shares its name with the
 * {dependentextid} placeholder; the reply is typed as AltContactModel.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels;
using System;


namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Contacts.Dependent
{
    [RequestRoute("otapi/dependents/{dependentextid}")]
    public class DeleteDependentDetailsRequest : IDelete<AltContactModel>
    {
        public Guid DependentExtId { get; set; }

    }
}
