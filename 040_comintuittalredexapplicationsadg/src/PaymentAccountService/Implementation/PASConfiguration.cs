/*
 * Holds the base URL, app id, timeout and optional onboarding decision for PASGateway, rejecting a
 * null or empty base URL or app id when constructed.
 */
using System;
using com.intuit.talredex.applications.adg.RESTGateway.PaymentAccountService.Interface;

namespace com.intuit.talredex.applications.adg.RESTGateway.PaymentAccountService.Implementation
{
    public class PASConfiguration : IPASConfiguration
    {
        public PASConfiguration(string baseUrl, string appId, string onboardingDecision)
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
            // Starts at TimeSpan.MinValue; PASGateway copies it onto the client it creates.
            Timeout = TimeSpan.MinValue;
            // A null or empty decision leaves the property null, so PASGateway sends no
            // onboarding_decision header.
            if (!string.IsNullOrEmpty(onboardingDecision)) 
            {
                OnboardingDecision = onboardingDecision;
            }
        }

        public string BaseUrl { get; set; }
        public string AppId { get; set; }
        public TimeSpan Timeout { get; set; }
        public string OnboardingDecision { get; set; }
    }
}
