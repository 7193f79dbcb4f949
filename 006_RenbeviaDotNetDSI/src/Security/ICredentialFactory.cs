namespace Renbevia.DotNetDSI.Security
{
    /// <summary>
    /// Creates credentials which can be used to authenticate the driver with a service.
    /// </summary>
    public interface ICredentialFactory
    {
        /// <summary>
        /// Retrieves the credentials associated with the local user.
        /// </summary>
        ICredentials LocalCredentials { get; }

        /// <summary>
        /// Creates authenticated credentials from the specified token.
        /// </summary>
        /// <param name="inputToken">The token to verify and convert to credentials.</param>
        /// <param name="outputToken">The output token which should be passed to the peer receiving the credentials. This may return null if no additional authentication steps are required.</param>
        /// <returns>Authenticated credentials.</returns>
        ICredentials GetAuthenticatedCredentials(byte[] inputToken, out byte[] outputToken);
    }
}
