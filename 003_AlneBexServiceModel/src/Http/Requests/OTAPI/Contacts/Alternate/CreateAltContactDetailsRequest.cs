/*
 * Posts a new AltContactModel, held in AltContact, to otapi/alternates and expects an
 * AltContactModel back.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Contacts.Alternate
{
    [RequestRoute("otapi/alternates")]
    public class CreateAltContactDetailsRequest : IPost<AltContactModel>
    {
        public AltContactModel AltContact { get; set; }
    }
}
