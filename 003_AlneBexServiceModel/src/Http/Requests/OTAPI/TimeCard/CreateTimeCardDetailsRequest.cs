/*
 * Posts a new TimeCardModel, held in TimeCard, to otapi/timecards and expects it back.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.TimeCard;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.TimeCard
{
    [RequestRoute("otapi/timecards")]
    public class CreateTimeCardDetailsRequest: IPost<TimeCardModel>
    {
      public TimeCardModel TimeCard { get; set; }
        
    }
}
