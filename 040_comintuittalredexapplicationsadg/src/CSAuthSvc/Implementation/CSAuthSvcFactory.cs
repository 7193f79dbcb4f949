/*
 * Creates CSAuthSvc gateways and configurations behind their interfaces. Configuration creation
 * throws the same ArgumentException as the CSAuthSvcConfiguration constructor when an argument is
 * null or empty.
 */
using com.intuit.talredex.applications.adg.RESTGateway.CSAuthSvc.Interface;
using System.Web;
using System.Web.Configuration;

namespace com.intuit.talredex.applications.adg.RESTGateway.CSAuthSvc.Implementation
{
    public class CSAuthSvcFactory : ICSAuthSvcFactory
    {
        public ICSAuthSvcGateway GetNewCSAuthSvcGateway(ICSAuthSvcConfiguration csAuthSvcConfiguration)
        {
            return new CSAuthSvcGateway(csAuthSvcConfiguration);
        }

        public ICSAuthSvcConfiguration GetNewCSAuthSvcConfiguration(string baseUrl, string appId)
        {
            return new CSAuthSvcConfiguration(baseUrl, appId);
        }
    }
}
