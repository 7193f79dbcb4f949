/*
 * Puts an updated ContactModel to otapi/contacts/{contactextid}; the Guid ContactExtId has that
 * placeholder's name apart from case, and a ContactModel comes back.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels;
using System;


namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Contacts
{
    [RequestRoute("otapi/contacts/{contactextid}")]
    public class UpdateContactDetailsRequest : IPut<AlneBex.ServiceModel.Relay.Models.OTAPIModels.ContactModel>
    {
        public Guid ContactExtId { get; set; }
        public AlneBex.ServiceModel.Relay.Models.OTAPIModels.ContactModel Contact { get; set; }
    }

}
