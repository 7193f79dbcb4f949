using System;

namespace com.intuit.talredex.applications.adg.RESTGateway.CSAuthSvc.Interface
{
    /// <summary>
    /// Connection settings for the CSAuthSvc gateway. Each factory call returns a separate
    /// configuration object.
    /// </summary>
    public interface ICSAuthSvcConfiguration
    {
        /// <summary>
        /// Root address that request paths are combined with.
        /// </summary>
        string BaseUrl { get; set; }
        string AppId { get; set; }
        /// <summary>
        /// The factory method takes no timeout, so assign this after creating the configuration if
        /// the default is not wanted.
        /// </summary>
        TimeSpan Timeout { get; set; }
    }

    /// <summary>
    /// Creates configurations and gateways. It returns interfaces, so callers can substitute test
    /// doubles.
    /// </summary>
    public interface ICSAuthSvcFactory
    {
        /// <summary>
        /// Get Instance of CSAuthSvcGateway .
        /// </summary>
        /// <param name="csAuthSvcConfiguration">CSAuthSvc configuration object</param>
        /// <returns>Instance of CSAuthSvcGateway class</returns>
        ICSAuthSvcGateway GetNewCSAuthSvcGateway(ICSAuthSvcConfiguration csAuthSvcConfiguration);

        /// <summary>
        /// Gets the new CSAuthSvc configuration.
        /// </summary>
        /// <param name="baseUrl">The base url.</param>
        /// <param name="appId">Application id.</param>
        /// <returns> CSAuthSvc configuration instance</returns>
        ICSAuthSvcConfiguration GetNewCSAuthSvcConfiguration(string baseUrl, string appId);
    }

    /// <summary>
    /// Realm lookup and creation for customers and accountant firms.
    /// </summary>
    public interface ICSAuthSvcGateway
    {
        /// <summary>
        /// Set this before making calls. None of the methods take a header argument, so every call
        /// uses this one value.
        /// </summary>
        string AuthorizationHeader { get; set; }

        /// <summary>
        /// RealmInfo based on customer account id and customer zip.
        /// </summary>
        /// <param name="customerAccountNumber"></param>
        /// <param name="customerZip"></param>
        /// <returns>Domain.RealmInfo object</returns>
        Domain.RealmInfo getRealm(string customerAccountNumber, string customerZip);

        /// <summary>
        /// set realm for an accountant.
        /// </summary>
        /// /// <param name="firmEntityId">The firm entityId for the accountant</param>
        /// <param name="realmId">Customer realm id</param>
        void setRealm(string firmEntityId, string realmId);

        /// <summary>
        /// create a realm.
        /// </summary>
        /// <param name="realm">Realm object</param>
        /// <param name="firmEntityId">The firm entityId for the accountant</param>
        /// <returns>Domain.Realm object</returns>
        Domain.Realm createRealm(Domain.Realm realm, string firmEntityId);

        /// <summary>
        /// Retrieves realm information based on IPM client id. This is used if cs0fice is rendered in IPM as association for
        /// vendor/accountant does not exist.
        /// </summary>
        /// <param name="ipmClientId">vendor id( mortgage)/user id(accountant)</param>
        /// <param name="product">
        /// Product code like &quot;VP&quot;, &quot;ACC&quot;
        /// </param>
        /// <returns></returns>
        Domain.IPMFirmInfo GetIPMFirmInfo(string ipmClientId, string product);
    }
}
