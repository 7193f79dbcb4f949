/*
 * Gets event types from /otapi/types/eventtypes as a list of fully qualified EventTypeModel, with
 * no input.
 */
using System;
using System.Collections.Generic;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Type
{
    [RequestRoute("/otapi/types/eventtypes")]
    public class GetEventTypesDetailsRequest : IGet<List<AlneBex.ServiceModel.Relay.Models.OTAPIModels.Type.EventTypeModel>>
    {

    }
}
