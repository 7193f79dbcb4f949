/*
 * Puts a bearer token from the authenticator on requests whose contract requires authorization,
 * and resends a request whose response is 401 Unauthorized when a token can be obtained. The
 * addedToken field is the only state kept between calls: it holds the last token this instance put
 * on a request. A later request carrying exactly that header gets it replaced with the current
 * token, while a header set elsewhere is kept. GetToken turns any authenticator exception into a
 * debug log entry and null, which both handlers treat as no token.
 */
using Common.Logging;
using System;
using System.Net;

namespace cytelor.Http
{
    public class BearerTokenAuthenticationInterceptor : IHttpInterceptor
    {
        private readonly ILog logger;
        private readonly IHttpAuthenticator auth;
        private string addedToken;

        public BearerTokenAuthenticationInterceptor(ILoggerFactoryAdapter loggerFactory, IHttpAuthenticator auth)
        {
            logger = loggerFactory.GetLogger(GetType());
            this.auth = auth;
        }

        /// <summary>
        /// A token is added only for contracts that require authorization, and an Authorization
        /// header already present is replaced only when it carries a token added here.
        /// </summary>
        public IHttpRequest HandleRequest(IHttpRequest request)
        {
            if (request.Contract != null && request.Contract.RequiresAuthorization)
            {
                var token = GetToken();

                // Matches only the exact text "Bearer " plus the last token added here, so a
                // caller-supplied Authorization header never matches and stays.
                if (!string.IsNullOrEmpty(token) && addedToken != null && request.Headers.ContainsKey("Authorization")
                    && Equals(request.Headers["Authorization"], "Bearer " + addedToken))
                    request.Headers.Remove("Authorization");

                if (!string.IsNullOrEmpty(token) && !request.Headers.ContainsKey("Authorization"))
                {
                    request.Headers.Add("Authorization", "Bearer " + token);
                    // Remembered so a later pass can recognize this header and replace it.
                    addedToken = token;
                }
            }
            
            return request;
        }

        public IHttpResponse HandleResponse(IHttpResponse response, Func<IHttpResponse> resend)
        {
            if (response.StatusCode == HttpStatusCode.Unauthorized)
            {
                var token = GetToken();

                // Without a token the 401 response is returned unchanged; with one, the response
                // from resend replaces it.
                if (!string.IsNullOrEmpty(token))
                {
                    response = resend();
                }
            }

            return response;
        }

        private string GetToken()
        {
            try
            {
                var token = auth.GetToken();
                return token;
            }
            catch (Exception x)
            {
                logger.Debug("Authentication failed.", x);
                return null;
            }
        }
    }
}
