namespace cytelor.Common.Network
{
    /// <summary>
    /// The otpnet message types of the CytelorWorkerRoom, where the server hands jobs to workstation
    /// workers: the server asks for workers, a worker accepts, the server sends it a job, the worker
    /// sends the result or renews its lease while it works.
    /// </summary>
    public enum CytelorMessageType
    {
        RequestWorker = 1000,
        WorkerAccepted = 1001,
        JobSent = 1002,
        JobResultSent = 1003,
        RenewJobLease = 1004
    }
}
