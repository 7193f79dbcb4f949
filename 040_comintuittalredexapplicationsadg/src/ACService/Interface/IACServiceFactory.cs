/*
 * Declares the ACService contracts: a configuration with base URL, ACSApp, ACSKey and timeout, a
 * factory that builds a configuration from those strings and a gateway from a configuration, and
 * the gateway.
 */
using System;

namespace com.intuit.talredex.applications.adg.RESTGateway.ACService.Interface
{
    public interface IACServiceConfiguration
    {
        string BaseUrl { get; set; }
        string ACSApp { get; set; }
        string ACSKey { get; set; }
        TimeSpan Timeout { get; set; }
    }

    public interface IACServiceFactory
    {
        /// <summary>
        /// Get Instance of ACServiceGateway .
        /// </summary>
        /// <param name="acServiceConfiguration"></param>
        /// <returns></returns>
        IACServiceGateway GetNewACServiceGateway(IACServiceConfiguration acServiceConfiguration);
        IACServiceConfiguration GetNewACSServiceConfiguration(string baseUrl, string acsApp, string acsKey);
    }

    public interface IACServiceGateway
    {
        string AuthorizationHeader { get; set; }

        /// <summary>
        /// GetUserSession takes no arguments, so the request depends only on the gateway's
        /// configuration and its AuthorizationHeader.
        /// </summary>
        Domain.UserSession GetUserSession();
    }
}
