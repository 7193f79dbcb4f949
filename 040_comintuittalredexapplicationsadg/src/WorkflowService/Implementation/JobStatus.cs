namespace com.intuit.talredex.applications.adg.RESTGateway.WorkflowService.Implementation
{   /// <summary>
    /// This is to store the various Job Status constants in WMS
    /// </summary>
    public struct JobStatus
    {
        /// <summary>
        /// This is for a newly created job
        /// </summary>
        public const string CREATED = "CREATED";
        /// <summary>
        /// This is for a submitted job
        /// </summary>
        public const string SUBMITTED = "SUBMITTED";
        /// <summary>
        /// This is for a Retry submission job
        /// </summary>
        public const string RETRY_SUBMISSION = "RETRY_SUBMISSION";
        /// <summary>
        /// This is for a Retry extraction job
        /// </summary>
        public const string RETRY_EXTRACTION = "RETRY_EXTRACTION";
        /// <summary>
        /// This is for a Successful job
        /// </summary>
        public const string SUCCESS = "SUCCESS";
        /// <summary>
        /// This is for a failed job
        /// </summary>
        public const string FAILED = "FAILED";
        /// <summary>
        /// This is for a completed job
        /// </summary>
        public const string COMPLETED = "COMPLETED";
        /// <summary>
        /// This is for a job posted to FIDO
        /// </summary>
        public const string DATA_STORED = "DATASTORED";
        /// <summary>
        /// This is for a job whose data is retrieved from FIDO
        /// </summary>
        public const string DATARETRIEVED = "DATARETRIEVED";
        /// <summary>
        /// This is for a job whose data is imported from FIDO into QBES
        /// </summary>
        public const string DATAIMPORTED = "DATAIMPORTED";
    }
}
