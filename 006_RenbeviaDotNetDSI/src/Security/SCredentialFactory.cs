/*
 * Hands out credential objects that share the factory's logger; local credentials work, while
 * token-based authentication only logs entry and throws.
 */
using static Renbevia.DotNetDSI.LogUtilities;

namespace Renbevia.DotNetDSI.Security
{
    internal class SCredentialFactory : ICredentialFactory
    {
        public SCredentialFactory(ILogger log)
        {
            m_Logger = log;
            LogUtilities.LogFunctionEntrance(m_Logger, "Renbevia.DotNetDSI", "SCredentialsFactory", "SCredentialsFactory");
        }

        public ICredentials LocalCredentials
        {
            // Each read builds a new local-credentials object, so callers don't share one
            // instance.
            get { return new SLocalCredentials(m_Logger); }
        }

        public ICredentials GetAuthenticatedCredentials(byte[] inputToken, out byte[] outputToken)
        {
            LogUtilities.LogFunctionEntrance(m_Logger, "Renbevia.DotNetDSI", "SCredentialsFactory", "GetAuthenticatedCredentials");
            // Throwing before outputToken is assigned is allowed, so callers never receive a
            // token.
            throw new System.NotSupportedException();
        }

        private ILogger m_Logger;
    }
}
