using System;
using com.intuit.talredex.applications.adg.Authentication.Interface;
using Spring.Http.Client.Interceptor;
using Intuit.Spc.Authorization;


namespace com.intuit.talredex.applications.adg.Authentication.Implementation
{
    /// <summary>
    /// Like OAuthRequestInterceptor, but OAuth 1 signatures use the realm instead of the access
    /// token. It reports OAUTH_NOTOKEN, which IsAuthenticated always treats as authenticated.
    /// </summary>
    public class OAuthNoTokenRequestInterceptor : IADGAuthRequestInterceptor, IClientHttpRequestBeforeInterceptor
    {
        // Constructors

        public OAuthNoTokenRequestInterceptor(IADGAuthentication Authentication)
        {
            _authentication = Authentication;
        }

        // Properties
        public string AppId { get; set; }
        public string OAuthMethod { get; set; }

        #region IADGAuthRequestInterceptor Members

        private CheckAuthorizationResult CheckAuthorization()
        {
            // Blocks until the authorization client returns headers for this request. Failures
            // arrive wrapped in AggregateException.
            var task = System.Threading.Tasks.Task.Run(() => _authentication.AuthenticationService.AuthorizationClient.CheckAuthorizationAsync());

            return task.Result;
        }

        public void BeforeExecute(IClientHttpRequestContext request)
        {
            // Ensure that we remove the query parms and form params to avoid issues in signature parm verification

            string requestUrl = request.Uri.ToString();
            string[] urlAndQueryParm = requestUrl.Split('?');

            // Only the exact, case-sensitive text "OAuth" selects OAuth 1 signing. Any other
            // value, including null, uses the authorization client's headers.
            if (OAuthMethod == "OAuth")
            {
                // false makes the signature use the realm in place of the access token.
                OAuthRequestContext context = new OAuthRequestContext(false, request.Method.ToString(), urlAndQueryParm[0], request.Uri.Query, null);
                string header = _authentication.OAuth1HeaderForRequest(context);
                request.Headers.Add("Authorization", header);
            }
            else
            {
                // Add additional headers
                request.Headers.Add(CheckAuthorization().WebRequestAuthorizationHeaders);
            }

            // Every request gets a fresh transaction id. The IP header value is empty when no
            // address is found.
            request.Headers.Add("intuit_originatingip", AuthUtilities.OriginatingIPAddress());
            request.Headers.Add("intuit_offeringId", AppId);
            request.Headers.Add("intuit_tid", Guid.NewGuid().ToString());

        }


        // User should check AuthenticationMode to determine which authentication mode is being used.
        // AuthenticationMode eg allows us to enable optimized sync: sync only if the token is invalid or does not exists. 
        public AuthenticationModeType AuthenticationMode { get { return AuthenticationModeType.OAUTH_NOTOKEN; } }

        #endregion

        private IADGAuthentication _authentication;

    }
}
