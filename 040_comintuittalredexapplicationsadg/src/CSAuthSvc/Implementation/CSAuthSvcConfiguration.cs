/*
 * Carries the base URL, application id and timeout used by CSAuthSvcGateway. The constructor
 * rejects a null or empty base URL or app id; the setters perform no checks.
 */
using com.intuit.talredex.applications.adg.RESTGateway.CSAuthSvc.Interface;
using System;
using System.Web;
using System.Web.Configuration;

namespace com.intuit.talredex.applications.adg.RESTGateway.CSAuthSvc.Implementation
{
    public class CSAuthSvcConfiguration : ICSAuthSvcConfiguration
    {
        public CSAuthSvcConfiguration(string baseUrl, string appId)
        {
            if(string.IsNullOrEmpty(baseUrl))
            {
                throw new System.ArgumentException("baseUrl can not be empty or null.");
            }

            if(string.IsNullOrEmpty(appId))
            {
                throw new System.ArgumentException("appId can not be empty or null.");
            }

            BaseUrl = baseUrl;
            AppId = appId;

            // Default timeout, copied to the gateway's HTTP client only when that client is first
            // created.
            Timeout = System.TimeSpan.MinValue;
        }

        public string BaseUrl { get; set; }

        public string AppId { get; set; }

        public TimeSpan Timeout { get; set; }
    }
}
