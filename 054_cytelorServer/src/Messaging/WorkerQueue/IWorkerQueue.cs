using System;
using cytelor.Data;

namespace cytelor.Server.Messaging.WorkerQueue
{
    /// <summary>
    /// The durable list of jobs handed out to workers.
    /// </summary>
    public interface IWorkerQueue
    {
        Boolean CurrentlyWorkingOnJobs { get; }
        double AddJob(Job Job);
        void JobDispatchThreadStart();
        void JobDispatchThreadStop();
    }
}
