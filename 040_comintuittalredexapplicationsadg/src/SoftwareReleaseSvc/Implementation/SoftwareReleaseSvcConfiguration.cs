/*
 * Holds the base URL, application id and timeout that a SoftwareReleaseSvcGateway reads. The
 * constructor requires a non-empty URL and id.
 */
using System;
using com.intuit.talredex.applications.adg.RESTGateway.SoftwareReleaseSvc.Interface;

namespace com.intuit.talredex.applications.adg.RESTGateway.SoftwareReleaseSvc.Implementation
{
    public class SoftwareReleaseSvcConfiguration : ISoftwareReleaseSvcConfiguration
    {
        public SoftwareReleaseSvcConfiguration(string baseUrl, string appId)
        {
            if (string.IsNullOrEmpty(baseUrl))
            {
                throw new ArgumentException("baseUrl can not be empty or null.");
            }
            if (string.IsNullOrEmpty(appId))
            {
                throw new ArgumentException("appId can not be empty or null.");
            }
            BaseUrl = baseUrl;
            AppId = appId;
            // MinValue tells the client to keep HttpClient's default timeout.
            Timeout = TimeSpan.MinValue;
        }

        /// <summary>
        /// These setters are public, so later assignments skip the constructor's empty checks.
        /// </summary>
        public string BaseUrl { get; set; }
        public string AppId { get; set; }
        public TimeSpan Timeout { get; set; }
    }
}
