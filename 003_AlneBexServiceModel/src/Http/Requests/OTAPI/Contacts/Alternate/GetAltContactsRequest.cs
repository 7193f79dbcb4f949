/*
 * Gets alternate contacts from /otapi/alternates as a list of AltContactModel and carries no input
 * fields.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels;
using System.Collections.Generic;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Contacts.Alternate
{
    [RequestRoute("/otapi/alternates")]
    public class GetAltContactsRequest : IGet<List<AltContactModel>>
    {

    }
}
