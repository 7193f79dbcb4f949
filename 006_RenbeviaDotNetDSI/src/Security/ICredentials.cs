namespace Renbevia.DotNetDSI.Security
{
    /// <summary>
    /// Denotes credentials that may be use to create a security context.
    /// </summary>
    public interface ICredentials
    {
        /// <summary>
        /// The user name represented by the credentials.
        /// </summary>
        string Name { get; }

        /// <summary>
        /// Creates a security context targeting the specified SPN using these credentials.
        /// </summary>
        /// <param name="spn">The Service Principal Name to target when authenticating with this security context.</param>
        /// <returns>Security context for the server described by the given SPN.</returns>
        ISecurityContext GetSecurityContext(string spn);
    }
}
