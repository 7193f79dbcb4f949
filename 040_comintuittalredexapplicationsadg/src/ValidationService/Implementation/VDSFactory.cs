/*
 * Creates validation gateways and their configurations: callers build a configuration from a base
 * URL and an app id, then pass it to a new gateway.
 */
using com.intuit.talredex.applications.adg.RESTGateway.ValidationService.Interface;


namespace com.intuit.talredex.applications.adg.RESTGateway.ValidationService.Implementation
{
    public class VDSFactory : IVDSFactory
    {      
        public IVDSGateway GetNewVDSGateway(IVDSConfiguration valiConfiguration)
        {
            return new VDSGateway(valiConfiguration);
        }

        public IVDSConfiguration GetNewVDSConfiguration(string baseUrl, string appId)
        {
            return new VDSConfiguration(baseUrl, appId);
        }       

    }
}
