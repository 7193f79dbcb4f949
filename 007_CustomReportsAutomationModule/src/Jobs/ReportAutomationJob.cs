/*
 * Runs the scheduled, repeating generation for one custom report. Start enqueues a job whose
 * condition holds only once local time reaches _nextJobRunTime, with JobTask as its work. The
 * any-result handler re-enqueues the same job unless it was canceled, so one job instance keeps
 * polling the condition and running. Each run reloads the report and stops itself if automation
 * was turned off. Otherwise it generates and mails the file, then advances the stored schedule and
 * copies the new run time into _nextJobRunTime. A shared ProcessorBase pause status is set for
 * each run and cleared in the result handler.
 */
using System;
using System.Data.SqlClient;
using System.Linq;
using System.Net.Mail;
using CustomReportsAutomation.Module.Services;
using CustomReportsAutomation.Module.Modules;
using LinqLayer;
using AlneBex.DAL;
using AlneBex.Jobs;
using AlneBex.ServiceModel;
using Common.Logging;
using ReportsGenerator;

namespace CustomReportsAutomation.Module.Jobs
{
    public class ReportAutomationJob
    {
        #region Properties
               
        private readonly ILog _logger;
        private readonly Func<IJob> _jobFactory;
        private readonly ICustomReportsService _customReportsService;
        private readonly ICustomReportAutomationModule _customReportAutomationModule;
        private readonly IEmailService _emailService;
        /// <summary>
        /// Kept across runs because the same job is re-enqueued; set to null only when a cancel is
        /// seen.
        /// </summary>
        private IJob _reportAutomationJob;
        public bool IsJobCurrentlyRunning { get; set; }
        public bool HasJobStarted { get; set; }

        /// <summary>
        /// Starts as the report's stored run time passed to the constructor and is replaced after
        /// each enabled run; read by the run condition and the log lines.
        /// </summary>
        private DateTime _nextJobRunTime;
        private readonly System.Diagnostics.Stopwatch _runtimeTimer;
        private string _syncJobName = string.Empty;
        private int _customReportID;

        #endregion

        #region Constructor

        public ReportAutomationJob(ILoggerFactoryAdapter loggerFactory, Func<IJob> jobFactory, 
                            ICustomReportsService customReportsService, ICustomReportAutomationModule customReportAutomationModule, 
                            IEmailService emailService, int customReportID, DateTime nextRunTime)
        {            
            _logger = loggerFactory.GetLogger(GetType());
            _jobFactory = jobFactory;
            _customReportsService = customReportsService;
            _customReportAutomationModule = customReportAutomationModule;
            _emailService = emailService;
            _runtimeTimer = new System.Diagnostics.Stopwatch();
            _nextJobRunTime = nextRunTime;
            IsJobCurrentlyRunning = false;
            HasJobStarted = false;
            _customReportID = customReportID;
            _syncJobName = string.Format("ReportAutomationJob-ID:{0}", _customReportID);
        }

        #endregion

        #region Job Methods

        public void Start()
        {
            _logger.Trace(string.Format("[Report Automation] [{0}] Creating report automation job for custom report with ID {1}.", _syncJobName, _customReportID));
            //Job Creations
            _reportAutomationJob = _jobFactory();     
            _reportAutomationJob.SetName(_syncJobName)

            .ExecuteOnCondition(()=> 
            {
                // DateTime.Now is local time, so with 09:00 stored, a check at 08:59 returns false
                // and one at 09:00 returns true.
                bool conditionCheck = DateTime.Now >= _nextJobRunTime;
                if(conditionCheck)
                {
                    _logger.Trace(string.Format("[Report Automation] [{0}] Condition for report automation job is true. Job will start to run.", _syncJobName));
                }
                return conditionCheck;
            })
            .SetWork(()=>
            {
                JobTask();
            })
            .OnFaulted((task) =>
            {
                _logger.Debug(string.Format("[Report Automation] [{0}] Report automation job faulted unexpectedly. Next job run time is at {1} local time.", _syncJobName, _nextJobRunTime.ToString()), task.Exception);

            })
            .OnAnyResult((task) =>
            {
                IsJobCurrentlyRunning = false;
                // Clears the pause status JobTask set at its start, whatever the run's outcome.
                ProcessorBase.SetPauseStatus(false);
                // A canceled job is dropped here, including one canceled by JobTask when
                // automation is off. Any other outcome, faults included, puts it back in the queue
                // to wait on the condition again.
                if (_reportAutomationJob.Canceled)
                {
                    _logger.Trace(string.Format("[Report Automation] [{0}] Canceling report automation job.", _syncJobName));
                    HasJobStarted = false;
                    _reportAutomationJob = null;
                }
                else
                {
                    // If not cancelled, enqueue us again
                    _logger.Trace(string.Format("[Report Automation] [{0}] Enqueuing report automation job.", _syncJobName));
                    _reportAutomationJob.Enqueue();
                }
            })
            .OnCompleted((task) =>
            {
                _logger.Trace(string.Format("[Report Automation] [{0}] Report automation job completed. Next job run time is at {1} local time.", _syncJobName, _nextJobRunTime.ToString()));
            })
            .OnCanceled((task) =>
            {
                 _logger.Trace(string.Format("[Report Automation] [{0}] Canceling report automation job.", _syncJobName));
            })
            .Enqueue();

            // Marks the job as queued; it stays true across re-enqueues until a cancel is handled.
            HasJobStarted = true;
        }

        public void Stop()
        {
            _logger.Trace(string.Format("[Report Automation] [{0}] Cancel Requested.", _syncJobName));
            _reportAutomationJob.Cancel();
        }

        public void JobTask()
        {
            // When ProcessorBase reports processing paused, PauseProcessingWhereRequired is called
            // before this run sets the pause status itself.
            if (ProcessorBase.IsProcessingPaused)
            {
				ProcessorBase.PauseProcessingWhereRequired();
            }
            
            ProcessorBase.SetPauseStatus(true);
            
            _logger.Trace(string.Format("[Report Automation] [{0}] Starting report automation job.", _syncJobName));

            IsJobCurrentlyRunning = true;
            _runtimeTimer.Reset();
            _runtimeTimer.Start();

            _logger.Trace(string.Format("[Report Automation] [{0}] Getting custom report job with ID = {1}.", _syncJobName, _customReportID));
            // The report is reloaded on every run, so changes made since the last run to
            // AutomationEnabled, recipients or schedule take effect.
            CustomReports customReport = _customReportsService.GetCustomReport(x => x.CustomReportID == _customReportID);

            if(customReport.AutomationEnabled)
            {
                // The finally block advances the schedule even when generation or mailing throws.
                // Without it _nextJobRunTime would stay in the past, and the re-enqueued job's
                // condition would be true again at once.
                try
                {
                _logger.Trace(string.Format("[Report Automation] [{0}] Generating report.", _syncJobName));
                string reportFilePath = _customReportAutomationModule.GenerateReport(customReport);
                // A path for which IsNullOrEmpty is false is mailed to all selected staff joined
                // with semicolons. Otherwise the first selected address, or null when there is
                // none, gets the error notice.
                if(!ReportGenerator.IsNullOrEmpty(reportFilePath))
                {
                    _logger.Trace(string.Format("[Report Automation] [{0}] Emailing report.", _syncJobName));
                    Attachment reportFileToEmail = new Attachment(reportFilePath);
                    string emailAddress = string.Join(";", customReport.SelectedStaffEmails);

                    _emailService.SendEmail(emailAddress, reportFileToEmail);
                }
                else
                {
                     _logger.Trace(string.Format("[Report Automation] [{0}] Report automation job failed to generate the report. Exception should be logged.", _syncJobName));
                    _emailService.SendErrorEmail(customReport.SelectedStaffEmails.FirstOrDefault());
                }
                }
                finally
                {
                _logger.Trace(string.Format("[Report Automation] [{0}] Calculating next run date.", _syncJobName));
                // NextDeliveryDate is set to the next occurrence in the report's series before the
                // report is saved.
                customReport.NextDeliveryDate = ReportGenerator.GenerateNextOccurrenceInSeries(customReport);

                //update run next
                _logger.Trace(string.Format("[Report Automation] [{0}] Saving report.", _syncJobName));
                _customReportsService.updateCustomReport(customReport, _customReportID);

                // Read back from the report after saving, so the next condition check waits on the
                // new value instead of the time this run started with.
                _nextJobRunTime = customReport.NextAutomationRunTime;
                }
            }
            else
            {
                _logger.Trace(string.Format("[Report Automation] [{0}] Stopping job because it is no longer enabled.", _syncJobName));
                // Cancels this job, so the result handler drops it instead of re-enqueuing; the
                // schedule is not advanced on this path.
                Stop();
            }
            
            _runtimeTimer.Stop();
            IsJobCurrentlyRunning = false;
            _logger.Trace(string.Format("[Report Automation] [{0}] Report automation job finished. Elapsed Runtime [{1}]", _syncJobName, _runtimeTimer.Elapsed));
        }
        
        #endregion      
    }
}
