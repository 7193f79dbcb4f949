/*
 * Contract for starting and stopping per-report jobs by ID, running a one-off generation, and
 * matching a report's job to its AutomationEnabled flag.
 */
using LinqLayer;

namespace CustomReportsAutomation.Module.Jobs
{
    public interface IReportAutomationJobScheduler
    {     
        void StartAllJobs();
        void StartNewReportAutomationJob(int customReportID);
        void StartGenerateReportNowJob(int customReportID);
        void StopAllJobs();
        void StopReportAutomationJob(int customReportID);
        void CheckJobsForCustomReport(CustomReports customReport);
    }
}
