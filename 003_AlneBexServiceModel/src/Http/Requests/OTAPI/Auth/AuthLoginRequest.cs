/*
 * Posts an account number, email address and password to /otapi/authenticate and expects an
 * AuthResponseModel holding the issued token.
 */
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Security;

namespace AlneBex.ServiceModel.Http.Requests.OTAPI.Auth
{
    [RequestRoute("/otapi/authenticate")]
    public class AuthLoginRequest : IPost<AuthResponseModel>
    {
        public string AccountNumber { get; set; }
        public string EmailAddress { get; set; }
        public string Password { get; set; }
    }
}
