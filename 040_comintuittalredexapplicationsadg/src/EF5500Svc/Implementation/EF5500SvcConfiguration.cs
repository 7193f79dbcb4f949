/*
 * Holds base URL and timeout for the EF5500 gateway; baseUrl is stored unchecked and Timeout
 * defaults to TimeSpan.MinValue.
 */
using System;

namespace com.intuit.talredex.applications.adg.RESTGateway.EF5500Svc.Implementation
{
    public class EF5500SvcConfiguration
    {
        public string BaseUrl { get; set; }

        public TimeSpan Timeout { get; set; }

        public EF5500SvcConfiguration(string baseUrl)
        {
            BaseUrl = baseUrl;
            Timeout = TimeSpan.MinValue;
        }
    }
}
