/*
 * Posts a DeltaRequest to /otapi/delta/ and expects a DeltaModel, although the class name says
 * Get. The request names an entity type plus a begin and end date, both plain strings whose format
 * is not checked here.
 */
using AlneBex.ServiceModel.Enums;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Delta;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI
{
    [RequestRoute("/otapi/delta/")]
    public class GetDeltaRequest : IPost<DeltaModel>
    {
        public DeltaRequest RequestData { get; set; }
    }
    public class DeltaRequest
    {
        public DeltaEntityType EntityType { get; set; }
        public string BeginDate { get; set; }
        public string EndDate { get; set; }

    }
}
