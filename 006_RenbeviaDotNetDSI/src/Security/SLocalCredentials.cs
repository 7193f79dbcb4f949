namespace Renbevia.DotNetDSI.Security
{
    /// <summary>
    /// Credentials of the user the driver runs as.
    /// </summary>
    internal class SLocalCredentials : ICredentials
    {
        public SLocalCredentials(ILogger log)
        {
            m_Logger = log;
            LogUtilities.LogFunctionEntrance(m_Logger, "Renbevia.DotNetDSI", "SLocalCredentials", "SLocalCredentials");
        }

        public string Name
        {
            get { return System.Environment.UserName; }
        }

        public ISecurityContext GetSecurityContext(string spn)
        {
            LogUtilities.LogFunctionEntrance(m_Logger, "Renbevia.DotNetDSI", "SLocalCredentials", "GetSecurityContext", spn);
            // Integrated security packages are not available here, as in SCredentialFactory.
            throw new System.NotSupportedException();
        }

        private ILogger m_Logger;
    }
}
