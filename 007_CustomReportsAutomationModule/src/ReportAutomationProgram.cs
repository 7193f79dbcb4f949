/*
 * Thin start and stop wrapper that forwards to the job scheduler it is given. It keeps no state of
 * its own, so the caller supplies the scheduler on each call.
 */
using CustomReportsAutomation.Module.Jobs;

namespace CustomReportsAutomation.Module
{
    public class ReportAutomationProgram
    {
        public void Start(IReportAutomationJobScheduler reportAutomationJobScheduler)
        {
            ///////////////////////
            //Start the jobs here//
            ///////////////////////
            reportAutomationJobScheduler.StartAllJobs();
        }

        /// <summary>
        /// Stops every job the scheduler is running, whether it was started here or later through a
        /// transport message.
        /// </summary>
        public void Stop(IReportAutomationJobScheduler reportAutomationJobScheduler)
        {
            ///////////////////////
            //Stop the jobs here//
            ///////////////////////
            reportAutomationJobScheduler.StopAllJobs();
        }
    }
}
