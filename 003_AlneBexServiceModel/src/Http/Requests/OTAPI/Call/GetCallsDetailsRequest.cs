/*
 * Gets every logged call from /otapi/calls as a list of fully qualified CallModel items and takes
 * no input.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Call;
using System.Collections.Generic;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Call
{
    [RequestRoute("/otapi/calls")]
    public class GetCallsDetailsRequest : IGet< List<AlneBex.ServiceModel.Relay.Models.OTAPIModels.Call.CallModel>>
    {

    }
}
