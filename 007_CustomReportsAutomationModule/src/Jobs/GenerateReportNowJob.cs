/*
 * Runs one report generation on demand for a single custom report ID and mails the result. Start
 * builds a job through the injected factory, gives it an always-true run condition and JobTask as
 * its work, and enqueues it once. The result handlers clear the running and started flags and drop
 * the job reference, so nothing puts the job back in the queue. JobTask loads the report and asks
 * the automation module for a file path. It then either mails the file to all selected staff or
 * sends an error notice to the first one, and a stopwatch times the run for the trace log.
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
    public class GenerateReportNowJob
    {
        #region Properties
               
        private readonly ILog _logger;
        private readonly Func<IJob> _jobFactory;
        private readonly ICustomReportsService _customReportsService;
        private readonly ICustomReportAutomationModule _customReportAutomationModule;
        private readonly IEmailService _emailService;
        /// <summary>
        /// Set by Start and reset to null when the job reaches any result; Stop cancels through it.
        /// </summary>
        private IJob _generateReportNowJob;
        public bool IsJobCurrentlyRunning { get; set; }
        public bool HasJobStarted { get; set; }

        private readonly System.Diagnostics.Stopwatch _runtimeTimer;
        private string _syncJobName = string.Empty;
        private int _customReportID;

        #endregion

        #region Constructor

        public GenerateReportNowJob(ILoggerFactoryAdapter loggerFactory, Func<IJob> jobFactory, 
                            ICustomReportsService customReportsService, ICustomReportAutomationModule customReportAutomationModule, 
                            IEmailService emailService, int customReportID)
        {            
            _logger = loggerFactory.GetLogger(GetType());
            _jobFactory = jobFactory;
            _customReportsService = customReportsService;
            _customReportAutomationModule = customReportAutomationModule;
            _emailService = emailService;
            _runtimeTimer = new System.Diagnostics.Stopwatch();
            IsJobCurrentlyRunning = false;
            HasJobStarted = false;
            _customReportID = customReportID;
            // The name embeds the ID, so ID 42 gives GenerateReportNowJob-ID:42, which tags the
            // queued job and every log line.
            _syncJobName = string.Format("GenerateReportNowJob-ID:{0}", _customReportID);
        }

        #endregion

        #region Job Methods

        public void Start()
        {
            _logger.Trace(string.Format("[Report Automation] [{0}] Creating generate report now job for custom report with ID {1}.", _syncJobName, _customReportID));
            //Job Creations
            _generateReportNowJob = _jobFactory();
            // The condition always returns true, so the job runs as soon as the queue reaches it
            // instead of waiting for a time.
            _generateReportNowJob.SetName(_syncJobName)

            .ExecuteOnCondition(()=> true)
            .SetWork(()=>
            {
                JobTask();
            })
            .OnFaulted((task) =>
            {
                _logger.Debug(string.Format("[Report Automation] [{0}] Generate report now job faulted unexpectedly.", _syncJobName), task.Exception);

            })
            .OnAnyResult((task) =>
            {
                // Resetting here, and not only at the end of JobTask, clears state whatever the
                // outcome, including a cancel before JobTask ran.
                IsJobCurrentlyRunning = false;
                HasJobStarted = false;
                _generateReportNowJob = null;
            })
            .OnCompleted((task) =>
            {
                _logger.Trace(string.Format("[Report Automation] [{0}] Generate report now job completed.", _syncJobName));
            })
            .OnCanceled((task) =>
            {
                _logger.Trace(string.Format("[Report Automation] [{0}] Canceling generate report now job.", _syncJobName));
            })
            .Enqueue();

            // Set after Enqueue returns, so it means the job is queued, not that JobTask has
            // begun; IsJobCurrentlyRunning marks that.
            HasJobStarted = true;
        }

        public void Stop()
        {
            _logger.Trace(string.Format("[Report Automation] [{0}] Cancel Requested.", _syncJobName));
            _generateReportNowJob.Cancel();
        }

        public void JobTask()
        {
            _logger.Trace(string.Format("[Report Automation] [{0}] Starting generate report now job.", _syncJobName));

            IsJobCurrentlyRunning = true;
            // Reset before Start so Elapsed covers only this run.
            _runtimeTimer.Reset();
            _runtimeTimer.Start();

            //find report to generate
            CustomReports customReport = _customReportsService.GetCustomReport(x => x.CustomReportID == _customReportID);

            // Any path for which IsNullOrEmpty is false is attached and mailed; otherwise
            // generation is treated as failed.
            string reportFilePath = _customReportAutomationModule.GenerateReport(customReport);
            if(!ReportGenerator.IsNullOrEmpty(reportFilePath))
            {
                Attachment reportFileToEmail = new Attachment(reportFilePath);
                // Addresses are joined with semicolons, so entries A and B become the single
                // toAddress A;B.
                string emailAddress = string.Join(";", customReport.SelectedStaffEmails);

                _emailService.SendEmail(emailAddress, reportFileToEmail);
            }
            else
            {
                _logger.Trace(string.Format("[Report Automation] [{0}] Generate report now job failed to generate the report. Exception should be logged. Sending error email to first selected staff member.", _syncJobName));
                // Only the first selected address gets the error notice; with no selected staff
                // FirstOrDefault yields null.
                _emailService.SendErrorEmail(customReport.SelectedStaffEmails.FirstOrDefault());
            }
            
            // There is no try/finally, so if a call above throws, these lines are skipped and the
            // flags are cleared only by the OnAnyResult handler.
            _runtimeTimer.Stop();
            IsJobCurrentlyRunning = false;
            _logger.Trace(string.Format("[Report Automation] [{0}] Generate report now job finished. Elapsed Runtime [{1}]", _syncJobName, _runtimeTimer.Elapsed));
        }
        
        #endregion      
    }
}
