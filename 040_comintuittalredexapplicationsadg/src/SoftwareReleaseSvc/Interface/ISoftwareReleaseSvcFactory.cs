using System;

namespace com.intuit.talredex.applications.adg.RESTGateway.SoftwareReleaseSvc.Interface
{
    /// <summary>
    /// Connection settings for the software release catalog service.
    /// </summary>
    public interface ISoftwareReleaseSvcConfiguration
    {
        string BaseUrl { get; set; }
        string AppId { get; set; }
        /// <summary>
        /// Not among the factory arguments; set it on the returned configuration.
        /// </summary>
        TimeSpan Timeout { get; set; }
    }
    
    /// <summary>
    /// Creates release catalog gateways and configurations.
    /// </summary>
    public interface ISoftwareReleaseSvcFactory
    {
        /// <summary>
        /// Get Instance of SoftwareReleaseSvcGateway .
        /// </summary>
        /// <param name="softwareReleaseSvcConfiguration">SoftwareReleaseSvc configuration object</param>
        /// <returns>Instance of SoftwareReleaseSvcGateway class</returns>
        ISoftwareReleaseSvcGateway GetNewSoftwareReleaseSvcGateway(ISoftwareReleaseSvcConfiguration softwareReleaseSvcConfiguration);

        /// <summary>
        /// Gets the new SoftwareReleaseSvc configuration.
        /// </summary>
        /// <param name="baseUrl">The base url.</param>
        /// <param name="appId">Application id.</param>
        /// <returns> SoftwareReleaseSvc configuration instance</returns>
        ISoftwareReleaseSvcConfiguration GetNewSoftwareReleaseSvcConfiguration(string baseUrl, string appId);
    }

    /// <summary>
    /// Catalog lookup by product code, with majorVersion and status sent as query filters.
    /// </summary>
    public interface ISoftwareReleaseSvcGateway
    {
        /// <summary>
        /// Applied to the catalog request, which has no header parameter of its own.
        /// </summary>
        string AuthorizationHeader { get; set; }

        /// <summary>
        ///  Get product catalog based on path paramater Product code and query params majorVersion and status
        /// </summary>
        /// <param name="productCode">Product code eg gdc_desktop</param>
        /// <param name="majorVersion">filter on this param eg 2019</param>
        /// <param name="status">filter on this param  eg release</param>
        /// <returns></returns>
        Domain.ProductCatalog getProductCatalog(string productCode, string majorVersion, string status);
    }
}
