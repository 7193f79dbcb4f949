/*
 * Gets contact titles from /otapi/contacts/titles as a list of ContactTitleModel and carries no
 * fields.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels;
using System.Collections.Generic;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Contacts
{
    [RequestRoute("/otapi/contacts/titles")]
    public class GetContactTitlesDetailsRequest : IGet<List<ContactTitleModel>>
    {

    }
}
