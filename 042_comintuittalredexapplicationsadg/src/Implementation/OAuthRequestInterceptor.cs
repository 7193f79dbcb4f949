namespace com.intuit.talredex.applications.adg.Authentication.Implementation
{
    #region using statements

    using System;

    using Spring.Http.Client.Interceptor;
    using com.intuit.talredex.applications.adg.Authentication.Interface;
    using Intuit.Spc.Authorization;
    #endregion

    /// <summary>
    /// Adds an OAuth 1 signature when OAuthMethod is exactly "OAuth", otherwise headers from the
    /// OAuth 2 authorization client. The offering, originating-IP and transaction-id headers are
    /// always added.
    /// </summary>
    public class OAuthRequestInterceptor : IADGAuthRequestInterceptor, IClientHttpRequestBeforeInterceptor
    {
        #region Constructors
        public string AppId { get; set; }
        public string OAuthMethod { get; set; }
        private IADGAuthentication _authentication;
        public OAuthRequestInterceptor(IADGAuthentication Authentication)
        {
            _authentication = Authentication;
        }


        #endregion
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

            if (OAuthMethod == "OAuth")
            {
                // true makes the signature use the stored access token, so a login must have
                // stored one first.
                OAuthRequestContext context = new OAuthRequestContext(true, request.Method.ToString(), urlAndQueryParm[0], request.Uri.Query, null);
                string header = _authentication.OAuth1HeaderForRequest(context);
                request.Headers.Add("Authorization", header);
            }
            else
            {
                // Add additional headers
                request.Headers.Add(CheckAuthorization().WebRequestAuthorizationHeaders);
            }

            request.Headers.Add("intuit_originatingip", AuthUtilities.OriginatingIPAddress());
            request.Headers.Add("intuit_offeringId", AppId);
            request.Headers.Add("intuit_tid", Guid.NewGuid().ToString());
        }

        // User should check AuthenticationMode to determine which authentication mode is being used.
        // AuthenticationMode eg allows us to enable optimized sync: sync only if the token is invalid or does not exists. 
        public AuthenticationModeType AuthenticationMode { get { return AuthenticationModeType.OAUTH; } }

        #endregion

    }
}
