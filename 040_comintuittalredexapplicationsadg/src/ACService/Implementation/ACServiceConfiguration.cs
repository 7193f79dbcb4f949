/*
 * Carries the settings an ACServiceGateway needs: base URL, app name and key, plus a timeout. The
 * constructor rejects null or empty values for the three strings, so a configuration built through
 * it starts complete. The properties stay settable afterwards with no further checks.
 */
using com.intuit.talredex.applications.adg.RESTGateway.ACService.Interface;
using System;
using System.Web;
using System.Web.Configuration;

namespace com.intuit.talredex.applications.adg.RESTGateway.ACService.Implementation
{
    class ACServiceConfiguration : IACServiceConfiguration
    {
        public string BaseUrl { get; set; }

        public string ACSApp { get; set; }

        public string ACSKey { get; set; }

        public ACServiceConfiguration(string baseUrl, string acsApp, string acsKey)
        {
            if(string.IsNullOrEmpty(baseUrl))
            {
                throw new ArgumentException("baseUrl can not be empty or null.");
            }

            if (string.IsNullOrEmpty(acsApp))
            {
                throw new ArgumentException("acsApp can not be empty or null.");
            }

            if (string.IsNullOrEmpty(acsKey))
            {
                throw new ArgumentException("acsKey can not be empty or null.");
            }

            BaseUrl = baseUrl;
            ACSApp = acsApp;
            ACSKey = acsKey;

            // Default timeout. The gateway copies it to its HTTP client only when it first creates
            // that client.
            Timeout = TimeSpan.MinValue;
        }

        public TimeSpan Timeout { get; set; }
    }
}
