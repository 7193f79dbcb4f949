/*
 * Deletes one call; CallId has the same name as the {callid} placeholder in the route, apart from
 * case, and a CallModel is expected back.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Call;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Call
{
    [RequestRoute("otapi/calls/{callid}")]
    public class DeleteCallDetailsRequest : IDelete<AlneBex.ServiceModel.Relay.Models.OTAPIModels.Call.CallModel>
    {
        public int CallId { get; set; }
    }
}
