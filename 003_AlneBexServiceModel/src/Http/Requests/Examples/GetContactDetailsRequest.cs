/*
 * Gets every example contact as a list from /contactexample/ and needs no input fields.
 */
using System.Collections.Generic;
using AlneBex.ServiceModel.Http.Requests;
using AlneBex.ServiceModel.Relay.Models.Examples;

namespace AlneBex.ServiceModel.Http.Requests.Examples
{
    [RequestRoute("/contactexample/")]
    public class GetContactDetailsRequest : IGet<List<ContactDetails>>
    {
    }
}
