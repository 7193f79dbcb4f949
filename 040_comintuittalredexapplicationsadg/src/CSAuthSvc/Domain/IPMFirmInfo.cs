namespace com.intuit.talredex.applications.adg.RESTGateway.CSAuthSvc.Domain
{
    /// <summary>
    /// Response of GetIPMFirmInfo: the partner app and the outcome of each permission check.
    /// </summary>
    public class IPMFirmInfo
    {
        public Partner Partner { get; set; }

        public Checks Checks { get; set; }
    }

    public class Partner
    {
        /// <summary>
        /// The name of the firm.
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// The client id of the application
        /// </summary>
        public string ClientId { get; set; }
    }

    /// <summary>
    /// Property names stay in upper case with underscores so they match the JSON field names of the
    /// response.
    /// </summary>
    public class Checks
    {
        /// <summary>
        /// The result of the grants check.
        /// </summary>
        public CHECK GRANTS_CHECK { get; set; }

        /// <summary>
        /// The result of the roles check.
        /// </summary>
        public CHECK ROLES_CHECK { get; set; }

        /// <summary>
        /// The result of the consent bits check.
        /// </summary>
        public CHECK CONSENT_CHECK { get; set; }
    }

    /// <summary>
    /// Wrapper for a single pass or fail result.
    /// </summary>
    public class CHECK
    {
        /// <summary>
        /// This property indicates whether the check passed or failed.
        /// </summary>
        public bool Passed { get; set; }
    }
}
