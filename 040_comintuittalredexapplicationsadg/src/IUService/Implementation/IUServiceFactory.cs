/*
 * Creates IU service objects and caches nothing between calls. Each call returns a new instance:
 * either a configuration built through the validating IUServiceConfiguration constructor, or an
 * IUServiceGateway constructed from the given configuration.
 */
using com.intuit.talredex.applications.adg.RESTGateway.IUService.Interface;

namespace com.intuit.talredex.applications.adg.RESTGateway.IUService.Implementation
{
    public class IUServiceFactory : IIUServiceFactory
    {
        public IIUServiceGateway GetNewIUServiceGateway(IIUServiceConfiguration iuServiceConfiguration)
        {
            return new IUServiceGateway(iuServiceConfiguration);
        }

        public IIUServiceConfiguration GetNewIUServiceConfiguration(string baseUrl, string appId)
        {
            return new IUServiceConfiguration(baseUrl, appId);
        }
    }
}
