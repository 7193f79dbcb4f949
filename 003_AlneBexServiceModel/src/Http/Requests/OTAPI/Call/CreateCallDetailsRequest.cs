/*
 * Posts a new CallModel, held in Call, to otapi/calls and expects a CallModel back; the type name
 * is written fully qualified.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Call;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Call
{
    [RequestRoute("otapi/calls")]
    public class CreateCallDetailsRequest : IPost<AlneBex.ServiceModel.Relay.Models.OTAPIModels.Call.CallModel>
    {
        public AlneBex.ServiceModel.Relay.Models.OTAPIModels.Call.CallModel Call { get; set; }
    }
}
