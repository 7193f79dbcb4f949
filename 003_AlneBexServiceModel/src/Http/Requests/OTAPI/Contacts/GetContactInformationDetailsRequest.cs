/*
 * Gets contact images from /otapi/contacts/images as a list of ContactImageModel and carries no
 * fields.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels;
using System.Collections.Generic;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Contacts
{
    [RequestRoute("/otapi/contacts/images")]
    public class GetContactInformationDetailsRequest : IGet<List<ContactImageModel>>
    {

    }
}
