/*
 * Gets every contact from /otapi/contacts as a list of ContactModel and takes no input.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels;
using System.Collections.Generic;


namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Contacts
{
    [RequestRoute("/otapi/contacts")]
    public class GetContactDetails : IGet<List<ContactModel>>
    {

    }
}
