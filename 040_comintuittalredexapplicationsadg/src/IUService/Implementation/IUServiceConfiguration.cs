/*
 * Holds the base URL, app id and timeout for the IU service. The constructor rejects a null or
 * empty baseUrl or appId with an ArgumentException, but the public setters accept any value
 * afterwards.
 */
using com.intuit.talredex.applications.adg.RESTGateway.IUService.Interface;
using System;

namespace com.intuit.talredex.applications.adg.RESTGateway.IUService.Implementation
{
    public class IUServiceConfiguration : IIUServiceConfiguration
    {
        public IUServiceConfiguration(string baseUrl, string appId)
        {
            if(string.IsNullOrEmpty(baseUrl))
            {
                throw new ArgumentException("baseUrl can not be empty or null.");
            }
            if(string.IsNullOrEmpty(appId))
            {
                throw new ArgumentException("appId can not be empty or null.");
            }
            BaseUrl = baseUrl;
            AppId = appId;
            // Timeout starts at TimeSpan.MinValue, a negative value rather than zero, until a
            // caller sets it.
            Timeout = TimeSpan.MinValue;
        }

        public string BaseUrl { get; set; }

        public string AppId { get; set; }

        public TimeSpan Timeout { get; set; }
    }
}
