using com.intuit.talredex.applications.adg.RESTGateway.ACService.Interface;
using System.Web;
using System.Web.Configuration;

namespace com.intuit.talredex.applications.adg.RESTGateway.ACService.Implementation
{
    /// <summary>
    /// The factory is the only public way to build the configuration, because the configuration
    /// class itself is internal.
    /// </summary>
    public class ACServiceFactory : IACServiceFactory
    {
        /// <summary>
        /// Instantiate a new ACService Gateway object that can be used to call ACService REST end points.
        /// </summary>
        /// <returns>IACServiceGateway</returns>
        public IACServiceGateway GetNewACServiceGateway(IACServiceConfiguration acServiceConfiguration)
        {
            return new ACServiceGateway(acServiceConfiguration);
        }

        /// <summary>
        /// Throws ArgumentException when any of the three arguments is null or empty.
        /// </summary>
        public IACServiceConfiguration GetNewACSServiceConfiguration(string baseUrl, string acsApp, string acsKey)
        {
            return new ACServiceConfiguration(baseUrl, acsApp, acsKey);
        }
    }
}
