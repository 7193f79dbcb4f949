/*
 * Request interceptor for the IAM app-secret mode. Before each request it adds an Authorization
 * header built from AppId and AppSecret, plus origin, offering and transaction headers, with no
 * token or login involved.
 */
namespace com.intuit.talredex.applications.adg.Authentication.Implementation
{

    using System;
    using Spring.Http.Client.Interceptor;
    using com.intuit.talredex.applications.adg.Authentication.Interface;

    internal class IAMAppSecretRequestInterceptor : IADGAuthRequestInterceptor, IClientHttpRequestBeforeInterceptor
    {
        public string AppId { get; set; }
        public string AppSecret { get; set; }

        public void BeforeExecute(IClientHttpRequestContext request)
        {
            // With AppId "a1" and AppSecret "s1", the value is the IAM_AUTH text, a space, then
            // IAM_APPID=a1,IAM_APPSECRET=s1.
            string header = string.Format("{0} {1}={2},{3}={4}",
                                            AuthConstants.IAM_AUTH,
                                            AuthConstants.IAM_APPID,
                                            AppId,
                                            AuthConstants.IAM_APPSECRET, 
                                            AppSecret                                                                                                                                        );

            request.Headers.Add("Authorization", header);            
            request.Headers.Add("intuit_originatingip", AuthUtilities.OriginatingIPAddress());
            // AppId doubles as the offering id; the last header gets a new GUID on every call.
            request.Headers.Add("intuit_offeringId", AppId);
            request.Headers.Add("intuit_tid", Guid.NewGuid().ToString());
        }

        public AuthenticationModeType AuthenticationMode { get { return AuthenticationModeType.IAMAPPSECRET; } }

    }
}
