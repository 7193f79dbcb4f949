/*
 * Creates configurations and gateways for the software release service. Each call returns a new
 * object, and the configuration's constructor checks apply.
 */
using com.intuit.talredex.applications.adg.RESTGateway.SoftwareReleaseSvc.Interface;


namespace com.intuit.talredex.applications.adg.RESTGateway.SoftwareReleaseSvc.Implementation
{
    public class SoftwareReleaseSvcFactory : ISoftwareReleaseSvcFactory
    {
        public ISoftwareReleaseSvcGateway GetNewSoftwareReleaseSvcGateway(ISoftwareReleaseSvcConfiguration softwareReleaseSvcConfiguration)
        {
            return new SoftwareReleaseSvcGateway(softwareReleaseSvcConfiguration);
        }

        public ISoftwareReleaseSvcConfiguration GetNewSoftwareReleaseSvcConfiguration(string baseUrl, string appId)
        {
            return new SoftwareReleaseSvcConfiguration(baseUrl, appId);
        }
    }
}
