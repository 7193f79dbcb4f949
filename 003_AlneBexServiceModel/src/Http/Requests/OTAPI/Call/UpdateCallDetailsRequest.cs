/*
 * Puts an updated CallModel to otapi/calls/{callid}; CallId has the same name as that placeholder
 * apart from case, and a CallModel comes back.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Call;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Call
{
    [RequestRoute("otapi/calls/{callid}")]
    public class UpdateCallDetailsRequest : IPut<AlneBex.ServiceModel.Relay.Models.OTAPIModels.Call.CallModel>
    {
        public int CallId { get; set; }
        public AlneBex.ServiceModel.Relay.Models.OTAPIModels.Call.CallModel Call { get; set; }
    }
}
