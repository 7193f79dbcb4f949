using System;
using System.Web;

namespace com.intuit.talredex.applications.adg.RESTGateway.FENRIZAReturnDownload.Implementation
{
    public class FENRIZAReturnDownloadSvcConfiguration 
    {
        /// <summary>
        /// Initialize object with the REST service BaseUrl.
        /// </summary>
        /// <param name="baseUrl">BaseUrl of REST service</param>
        public FENRIZAReturnDownloadSvcConfiguration(string baseUrl)
        {
            // baseUrl is not validated here; an empty value produces a relative-looking request
            // URL.
            BaseUrl = baseUrl;
            // TimeSpan.MinValue serves as the default and is passed unchanged to the client.
            Timeout = TimeSpan.MinValue;
        }

        /// <summary>
        /// REST Service BaseUrl.
        /// </summary>
        public string BaseUrl { get; set; }

        /// <summary>
        /// REST Service Timeout.
        /// </summary>
        public TimeSpan Timeout { get; set; }
    }
}
