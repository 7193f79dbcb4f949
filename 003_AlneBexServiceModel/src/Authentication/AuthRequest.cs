/*
 * Posts CId and CompanyName to a route built from the AuthenticationBaseUri app setting, expecting
 * an AzureResourceResponse.
 */
using AlneBex.ServiceModel.Http.Requests;

namespace AlneBex.ServiceModel.Authentication
{
    [RequestRoute("AuthenticationBaseUri", "api/access/authenticate")]
    public class AuthRequest : IPost<AzureResourceResponse>
    {
        public string CId { get; set; }

        public string CompanyName { get; set; }
    }
}
