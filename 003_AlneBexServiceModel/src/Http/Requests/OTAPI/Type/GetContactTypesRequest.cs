/*
 * Gets contact types from /otapi/types/contacttypes as a list of ContactTypeModel and carries no
 * input fields.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Type;
using System;
using System.Collections.Generic;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Type
{
    [RequestRoute("/otapi/types/contacttypes")]
    public class GetContactTypesRequest : IGet<List<ContactTypeModel>>
    {

    }
}
