/*
 * Base for gateways that holds the configuration given at construction and passes login and logout
 * through to the injected Authentication, which must be set before either call.
 */
using Common.Logging;
using com.intuit.talredex.applications.adg.Authentication.Implementation;
using com.intuit.talredex.applications.adg.Authentication.Interface;
using com.intuit.talredex.applications.adg.ADGCore.Interface;

namespace com.intuit.talredex.applications.adg.ADGCore.Implementation
{
    public abstract class GatewayBase : IGateway
    {
        public virtual ILog Log { get; set; }
        public IADGAuthentication Authentication { get; set; }
        public readonly IGatewayConfiguration Configuration;

        protected GatewayBase(IGatewayConfiguration config)
        {
            Configuration = config;
        }

        /// <summary>
        /// Returns true when Authentication.Login returns any non-null result, and false on null.
        /// </summary>
        public bool Login(string user, string password, string realmId)
        {
            return (Authentication.Login(new Credentials(user, password, realmId)) != null);
        }

        public void Logout()
        {
            Authentication.Logout();
        }
    }
}
