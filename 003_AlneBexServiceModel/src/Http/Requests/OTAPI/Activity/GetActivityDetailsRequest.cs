/*
 * Gets the activity list from /otapi/activity as ActivityModel items and carries no fields.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Activity;
using System.Collections.Generic;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Activity
{
    [RequestRoute("/otapi/activity")]
    public class GetActivityDetailsRequest : IGet<List<ActivityModel>>
    {
        
    }
}
