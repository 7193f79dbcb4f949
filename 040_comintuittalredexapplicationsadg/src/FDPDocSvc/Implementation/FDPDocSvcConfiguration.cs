/*
 * Holds base URL and timeout for the FDP document service; baseUrl is stored unchecked and Timeout
 * starts at TimeSpan.MinValue.
 */
using System;

namespace com.intuit.talredex.applications.adg.RESTGateway.FDPDocSvc.Implementation
{
    public class FDPDocSvcConfiguration
    {
        public string BaseUrl { get; set; }

        public TimeSpan Timeout { get; set; }

        public FDPDocSvcConfiguration(string baseUrl)
        {
            BaseUrl = baseUrl;
            Timeout = TimeSpan.MinValue;
        }
    }
}
