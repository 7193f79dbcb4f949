/*
 * Posts a new ContactModel, held in Contact, to otapi/contacts and expects a ContactModel back;
 * the type is written with its full namespace.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels;
using System.Net.NetworkInformation;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Contacts
{
    [RequestRoute("otapi/contacts")]
    public class CreateContactDetailsRequest : IPost<AlneBex.ServiceModel.Relay.Models.OTAPIModels.ContactModel>
    {
        public AlneBex.ServiceModel.Relay.Models.OTAPIModels.ContactModel Contact { get; set; }
    }
}
