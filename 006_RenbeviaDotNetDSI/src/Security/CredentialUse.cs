namespace Renbevia.DotNetDSI.Security
{
    /// <summary>
    /// Specifies whether the credentials handle is an inbound handle obtained
    /// by a call to the AcceptSecurityContext function(Security Packages Credentials)
    /// or an outbound handle obtained by a call to the AcquireCredentialsHandle function.
    /// </summary>
    public enum CredentialUse : uint
    {
        /// <summary>
        /// Outbound and Both take the implicit values 2 and 3.
        /// </summary>
        Inbound = 1,
        Outbound,
        Both
    }
}
