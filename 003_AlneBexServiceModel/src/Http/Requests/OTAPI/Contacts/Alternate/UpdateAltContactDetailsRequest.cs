/*
 * Puts an updated AltContactModel to otapi/alternates/{altcontactextid}; the Guid AltContactExtId
 * has that placeholder's name apart from case, and an AltContactModel comes back.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels;
using System;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Contacts.Alternate
{
    [RequestRoute("otapi/alternates/{altcontactextid}")]
    public class UpdateAltContactDetailsRequest : IPut<AltContactModel>
    {
        public Guid AltContactExtId { get; set; }
        public AltContactModel AltContact { get; set; }

    }
}
