namespace Renbevia.DotNetDSI.Security
{
    /// <summary>
    /// This object is used to manage requesting and responding to integrated security tokens for a specific authentication connection.
    /// </summary>
    public interface ISecurityContext
    {
        /// <summary>
        /// Gets or sets whether the peer must authenticate itself.
        /// </summary>
        bool RequestMutualAuthentication { get; set; }

        /// <summary>
        /// Gets or sets whether the peer may cache and use these credentials when establishing a connection.
        /// </summary>
        bool RequestDelegation { get; set; }

        /// <summary>
        /// Gets the opaque token to send to the target server in order to establish a secure connection.
        /// </summary>
        byte[] GetToken();

        /// <summary>
        /// Updates the token with the data retrieved from the target server.
        /// </summary>
        /// <param name="token">The new token from the target server.</param>
        byte[] UpdateToken(byte[] token);
    }
}
