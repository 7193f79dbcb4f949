/*
 * Puts an updated TimeCardModel to otapi/timecards/{timecardid}; TimeCardId has that placeholder's
 * name apart from case, and a TimeCardModel comes back.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.TimeCard;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.TimeCard
{
    [RequestRoute("otapi/timecards/{timecardid}")]
    public class UpdateTimeCardDetailsRequest : IPut<TimeCardModel>
    {
        public int TimeCardId { get; set; }
        public TimeCardModel TimeCard { get; set; }
    }
}
