/*
 * Gets a new AuthResponseModel from the refresh_token route and sends no fields of its own.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Security;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Auth
{
    [RequestRoute("/otapi/authenticate/refresh_token")]
    public class AuthRefreshRequest : IGet<AuthResponseModel>
    {
        
    }
}
