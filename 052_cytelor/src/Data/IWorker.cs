using System;

namespace cytelor.Data
{
    /// <summary>
    /// Provides supported job scope.
    /// </summary>
    [Flags]
    public enum JobScope : int
    {
        /// <summary>
        /// No authentication will be provided, invalid scope.
        /// </summary>
        None = 0x0,
        /// <summary>
        /// Document Manager level access.
        /// </summary>
        DocumentManagerLevel = 0x1,
        /// <summary>
        /// Contact Manager level access.
        /// </summary>
        ContactManagerLevel = 0x2,
        /// <summary>
        /// Portal Manager level access.
        /// </summary>
        PortalManagerLevel = 0x4,
        /// <summary>
        /// Flags are bit values so scopes combine; ContactManagerLevel plus BillingManagerLevel
        /// gives 0x2 OR 0x8, which is 0xA.
        /// </summary>
        BillingManagerLevel = 0x8,
        WalkinManagerLevel = 0x10
    }

    /// <summary>
    /// Status of an issued job.
    /// </summary>
    public enum JobStatus : int
    {
        /// <summary>
        /// Stored as integers, so never renumber these members.
        /// </summary>
        Issued = 0,
        Completed = 1,
        Failed = 2
    }

    /// <summary>
    /// Kind of work a job performs.
    /// </summary>
    public enum JobType : int
    {
        /// <summary>
        /// Stored as integers; add new job types with new values.
        /// </summary>
        QuestionnaireImport = 0,
        ESignDocumentImport = 1,
        RemoteQuestionnaireImport = 2,
        PortalPaymentConflict = 3,
        ClientWalkIn = 4
    }

    public interface IWorker
    {
        /// <summary>
        /// Scopes this worker may take; None (0) means it takes none.
        /// </summary>
        JobScope ApplicableScopes { get; set; }
    }

    public interface IWorkerLease
    {
        int ClientID { get; set; }
        /// <summary>
        /// The lease ends LeaseExpireSeconds after LeaseTime; with 30 seconds, a 10:00:00 lease
        /// ends at 10:00:30.
        /// </summary>
        DateTime LeaseTime { get; set; }
        int LeaseExpireSeconds { get; set; }
    }
}
