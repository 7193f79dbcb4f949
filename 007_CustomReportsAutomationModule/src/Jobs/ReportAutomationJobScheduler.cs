/*
 * Keeps one repeating ReportAutomationJob per automation-enabled custom report in a thread-safe
 * dictionary keyed by report ID, and starts one-off on-demand jobs that it does not track.
 * StartAllJobs loads the enabled reports on a background thread, creates and starts a job for
 * each, then starts a checker job that receives this scheduler. CheckJobsForCustomReport adds or
 * removes one report's job to match its AutomationEnabled flag. StopAllJobs sets the dictionary
 * field to null before cancelling. The startup threads compare their captured reference with the
 * field to notice a stop that happened in the meantime.
 */
using System;
using System.Data.SqlClient;
using System.Linq;
using System.Net.Mail;
using System.Threading;
using CustomReportsAutomation.Module.Services;
using CustomReportsAutomation.Module.Modules;
using LinqLayer;
using AlneBex.DAL;
using AlneBex.Jobs;
using AlneBex.ServiceModel;
using Common.Logging;

namespace CustomReportsAutomation.Module.Jobs
{
    public class ReportAutomationJobScheduler : IReportAutomationJobScheduler
    {
        #region Properties

        /// <summary>
        /// Kept besides _logger because every job created here is given the factory to make its own
        /// logger.
        /// </summary>
        private readonly ILoggerFactoryAdapter _loggerFactory;
        private readonly ILog _logger;
        private readonly Func<IJob> _jobFactory;
        private readonly ICustomReportsService _customReportsService;
        private readonly ICustomReportAutomationModule _customReportAutomationModule;
        private readonly IEmailService _emailService;
        /// <summary>
        /// Created only by the second thread in StartAllJobs and cleared by StopAllJobs.
        /// </summary>
        private CheckReportJobsJob _checkReportJobs;
        private ThreadSafeDictionary<int, ReportAutomationJob> _reportAutomationJobs = new ThreadSafeDictionary<int, ReportAutomationJob>();

        #endregion

        #region Constructor

        public ReportAutomationJobScheduler(ILoggerFactoryAdapter loggerFactory, Func<IJob> jobFactory,
                                            ICustomReportsService customReportsService, ICustomReportAutomationModule customReportAutomationModule,
                                            IEmailService emailService)
        {            
            _loggerFactory = loggerFactory;
            _logger = loggerFactory.GetLogger(GetType());
            _jobFactory = jobFactory;
            _customReportsService = customReportsService;
            _customReportAutomationModule = customReportAutomationModule;
            _emailService = emailService;
        }

        #endregion

        #region Public Methods

        public void StartAllJobs()
        {
            _logger.Trace("[Report Automation] [Job Scheduler] Creating report automation jobs.");
            // StopAllJobs leaves the field null, so a start after a stop builds a fresh
            // dictionary.
            if (_reportAutomationJobs == null)
            {
                _reportAutomationJobs = new ThreadSafeDictionary<int, ReportAutomationJob>();
            }

            // StopAllJobs nulls the field, so it no longer equals this captured reference; both
            // threads below use that to detect a stop.
            var reportAutomationJobs = _reportAutomationJobs;
            var syncThread = new  Thread(()=>
                {
                    foreach (CustomReports customReport in _customReportsService.GetCustomReports(x => x.AutomationEnabled))
                    {                                          
                        var reportAutomationJob = new ReportAutomationJob(_loggerFactory, _jobFactory, _customReportsService, _customReportAutomationModule, _emailService, customReport.CustomReportID, customReport.NextAutomationRunTime);
                        reportAutomationJobs.AddToCollection(customReport.CustomReportID, reportAutomationJob);
                        reportAutomationJobs[customReport.CustomReportID].Start();
                        // If a stop happened while this job was being created, the job is
                        // cancelled at once and no further reports are processed.
                        if (_reportAutomationJobs != reportAutomationJobs)
                        {
                            reportAutomationJob.Stop();
                            break;
                        }
                    }
                });
            syncThread.Start();

             _logger.Trace("[Report Job Scheduler] Creating check report jobs job.");

            var checkReportJobsThread = new Thread(()=> 
            {
                // The checker's first pass waits for the jobs above, else it starts a second job for each report.
                syncThread.Join();
                // Same stop check, so no checker is created after StopAllJobs has run.
                if (_reportAutomationJobs != reportAutomationJobs)
                {
                    return;
                }
                _checkReportJobs = new CheckReportJobsJob(_loggerFactory, _jobFactory, _customReportsService, this);
                _checkReportJobs.Start();
            });
            checkReportJobsThread.Start();
            
            _logger.Trace("[Report Automation] [Job Scheduler] Finished creating sync jobs.");
        }

        /// <summary>
        /// Builds the job on a background thread from the report's stored NextAutomationRunTime. If
        /// no report has this ID, no job is created.
        /// </summary>
        public void StartNewReportAutomationJob(int customReportID)
        {
            _logger.Trace(string.Format("[Report Automation] [Job Scheduler] Creating new custom report automation job for custom report with ID:{0}.", customReportID));
            
            var syncThread = new Thread(()=>
            {
                CustomReports customReport = _customReportsService.GetCustomReports(x => x.CustomReportID == customReportID).FirstOrDefault();
                if (customReport == null)
                {
                    return;
                }
                var reportAutomationJob = new ReportAutomationJob(_loggerFactory, _jobFactory, _customReportsService, _customReportAutomationModule, _emailService, customReportID, customReport.NextAutomationRunTime);
                _reportAutomationJobs.AddToCollection(customReportID, reportAutomationJob);
                _reportAutomationJobs[customReportID].Start();
            });
            syncThread.Start();
        }

        public void StartGenerateReportNowJob(int customReportID)
        {
            _logger.Trace(string.Format("[Report Automation] [Job Scheduler] Creating new generate report now job for custom report with ID:{0}.", customReportID));

            // The on-demand job is not added to _reportAutomationJobs, so StopAllJobs and
            // StopReportAutomationJob do not reach it, and it can run alongside the report's
            // scheduled job.
            var syncThread = new Thread(() =>
            {
                GenerateReportNowJob generateReportNowJob = new GenerateReportNowJob(_loggerFactory, _jobFactory, _customReportsService, _customReportAutomationModule, _emailService, customReportID);
                generateReportNowJob.Start();
            });
            syncThread.Start();
        }

        public void StopAllJobs()
        {
            _logger.Trace("[Report Automation] [Job Scheduler] Canceling all sync jobs.");

            var reportAutomationJobs = _reportAutomationJobs;
            // The field is nulled before the loop because the startup threads check for that; the
            // loop then cancels every job through the captured reference.
            _reportAutomationJobs = null;

            foreach (ReportAutomationJob syncJob in reportAutomationJobs.Values)
            {
                syncJob.Stop();
            }

            // The checker exists only after the second thread in StartAllJobs has created it, so
            // it may still be null here.
            if (_checkReportJobs != null)
            {
                _checkReportJobs.Stop();
            }

            _checkReportJobs = null;
        }

        public void StopReportAutomationJob(int customReportID)
        {
            _logger.Trace("[Report Automation] [Job Scheduler] Cancel report automation job requested. Checking if there is a custom report automation job to remove.");
            if (_reportAutomationJobs.IsInCollection(customReportID))
            {
                _logger.Trace(string.Format("[Report Automation] [Job Scheduler] Canceling report automation job for custom report with ID:{0}", customReportID));
                // The job is stopped before removal while it is still reachable. Once the entry is
                // removed, CheckJobsForCustomReport treats the report as having no job and starts
                // a new one if the report is enabled again.
                _reportAutomationJobs[customReportID].Stop();
                _reportAutomationJobs.RemoveFromCollection(customReportID);
            }
        }

        public void CheckJobsForCustomReport(CustomReports customReport)
        {
            int customReportID = customReport.CustomReportID;
            // Only the two mismatched cases act: enabled with no entry starts a job, and disabled
            // with an entry stops it. For example, report 5 enabled and absent leads to
            // StartNewReportAutomationJob(5); matching states change nothing.
            if(customReport.AutomationEnabled && !_reportAutomationJobs.IsInCollection(customReportID))
            {
                _logger.Trace(string.Format("[Report Job Scheduler] Creating automated report job for custom report with ID: {0}.", customReportID));
                StartNewReportAutomationJob(customReportID);
            }
            else if(!customReport.AutomationEnabled && _reportAutomationJobs.IsInCollection(customReportID))
            {
                _logger.Trace(string.Format("[Report Job Scheduler] Stopping automated report job for custom report with ID: {0}.", customReportID));
                StopReportAutomationJob(customReportID);
            }
        }

        #endregion
    }
}
