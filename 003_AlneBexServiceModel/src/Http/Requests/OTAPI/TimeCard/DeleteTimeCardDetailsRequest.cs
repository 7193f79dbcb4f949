/*
 * Deletes one time card; TimeCardId has the same name as the {timecardid} placeholder, apart from
 * letter case.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.TimeCard;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.TimeCard
{
    [RequestRoute("otapi/timecards/{timecardid}")]
    public class DeleteTimeCardDetailsRequest : IDelete<TimeCardModel>
    {
        public int TimeCardId { get; set; }
    }
}
