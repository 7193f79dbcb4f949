/*
 * Gets work codes from /otapi/workcodes as a list of fully qualified WorkCodeModel and carries no
 * input.
 */
using System.Collections.Generic;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.WorkCodes
{
    [RequestRoute("/otapi/workcodes")]
    public class GetWorkCodesDetailsRequest : IGet<List<AlneBex.ServiceModel.Relay.Models.OTAPIModels.WorkCode.WorkCodeModel>>
    {
        
    }
}
