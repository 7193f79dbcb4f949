namespace com.intuit.talredex.applications.adg.RESTGateway.WorkflowService.Implementation
{   /// <summary>
    /// This is to store the various Job Type constants in WMS
    /// </summary>
    public struct JobType
    {
        /// <summary>
        /// Job type for data extraction.
        /// </summary>
        public const string DATA_EXTRACTION = "DATA_EXTRACTION";
        /// <summary>
        /// A string constant because IJob.type is a string.
        /// </summary>
        public const string FIDO = "FIDO";

    }
}
