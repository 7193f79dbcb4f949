/*
 * Gets /otapi/active with no fields and expects a plain string reply.
 */
using AlneBex.ServiceModel.Http.Requests;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI
{
    [RequestRoute("/otapi/active")]
    public class CheckActiveRequest : IGet <string> 
    {
        
    }
}
