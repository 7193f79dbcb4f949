/*
 * Deletes one alternate contact, identified by the Guid AltContactExtId that shares its name with
 * the {altcontactextid} placeholder apart from case.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels;
using System;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Contacts.Alternate
{
    [RequestRoute("otapi/alternates/{altcontactextid}")]
    public class DeleteAltContactDetailsRequest : IDelete<AltContactModel>
    {
        public Guid AltContactExtId { get; set; }
    }
}
