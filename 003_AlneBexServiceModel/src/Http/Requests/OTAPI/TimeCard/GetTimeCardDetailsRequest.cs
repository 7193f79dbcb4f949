/*
 * Gets time cards from /otapi/timecards as a list of TimeCardModel and carries no input.
 */
using System.Collections.Generic;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.TimeCard;


namespace AlneBex.ServiceModel.Http.Requests.OTAPI.TimeCard
{
    [RequestRoute("/otapi/timecards")]
    public class GetTimeCardDetailsRequest : IGet<List<TimeCardModel>>
    {

    }
}
