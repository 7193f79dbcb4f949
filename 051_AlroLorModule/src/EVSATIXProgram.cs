/*
 * Starts or stops all scheduled jobs by passing each call through to the scheduler it is given.
 */
#region NameSpaces


#endregion

namespace AlroLor.Module
{
    public class EVSATIXProgram
    {
        public void Start(AlroLor.Module.Jobs.IExchangeJobScheduler exchangeJobScheduler)
        {
            exchangeJobScheduler.StartAllJobs();
        }
        public void Stop(AlroLor.Module.Jobs.IExchangeJobScheduler exchangeJobScheduler)
        {
            exchangeJobScheduler.StopAllJobs();
        }
    }
}
