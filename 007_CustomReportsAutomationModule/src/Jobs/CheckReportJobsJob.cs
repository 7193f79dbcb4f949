/*
 * Runs a recurring background job that, on each run, fetches every custom report and asks the
 * report scheduler to check the jobs for each one. Start builds the job from the injected factory
 * and registers the run condition, the work and the result handlers, then enqueues it. After each
 * run, the result handlers set the next run time one minute ahead and enqueue the same job again.
 * Repetition ends only when Stop cancels it. The running and started flags and the shared
 * processing pause status are set inside JobTask and cleared in the result handler.
 */
using Common.Logging;
using LinqLayer;
using AlneBex.Jobs;
using CustomReportsAutomation.Module.Services;
using System;
using System.Diagnostics;

namespace CustomReportsAutomation.Module.Jobs
{
    public class CheckReportJobsJob
    {
        private readonly ILog _logger;

        private readonly Func<IJob> _jobFactory;

        private readonly ICustomReportsService _customReportsService;

        private readonly IReportAutomationJobScheduler _reportJobScheduler;

        /// <summary>
        /// Holds the job built by Start; it stays null until Start runs and is set back to null
        /// once a canceled run finishes.
        /// </summary>
        private IJob _checkReportJobsJob;

        private readonly Stopwatch _runtimeTimer;

        /// <summary>
        /// The earliest UTC time the job's condition will allow another run; it is moved one minute
        /// ahead after every completed or faulted run.
        /// </summary>
        private DateTime _nextJobRunTime;

        private bool _isJobCurrentlyRunning;

        private bool _hasJobStarted;

        private string _syncJobName = string.Empty;

        #region Job Starters/Stops

        public bool IsJobCurrentlyRunning
        {
            get => _isJobCurrentlyRunning;
            private set => _isJobCurrentlyRunning = value;
        }

        public bool HasJobStarted
        {
            get => _hasJobStarted;
            private set => _hasJobStarted = value;
        }


        public CheckReportJobsJob(ILoggerFactoryAdapter loggerFactory, Func<IJob> jobFactory, ICustomReportsService customReportService, IReportAutomationJobScheduler reportJobScheduler)
        {
            _logger = loggerFactory.GetLogger(GetType());
            _jobFactory = jobFactory;
            _customReportsService = customReportService;
            _reportJobScheduler = reportJobScheduler;
            _runtimeTimer = new Stopwatch();
            // Starting from nullDate means the first condition check passes as long as nullDate
            // lies before the current UTC time.
            _nextJobRunTime = ReportUtility.nullDate;
            IsJobCurrentlyRunning = false;
            HasJobStarted = false;
            _syncJobName = "CheckReportJobsJob";
        }

        /// <summary>
        /// Call once before Stop, because Stop dereferences the job this method creates.
        /// </summary>
        public void Start()
        {
            _logger.Trace($"[{_syncJobName}] Creating check sync jobs job.");
            _checkReportJobsJob = _jobFactory();
            _checkReportJobsJob.SetName(_syncJobName)
                               .ExecuteOnCondition(() =>
                               {
                                   // Example: a run that completes at 10:00:00 UTC sets the next
                                   // run time to 10:01:00, so this stays false until after that
                                   // moment.
                                   bool conditionIsTrue = DateTime.UtcNow > _nextJobRunTime;

                                   if (conditionIsTrue)
                                   {
                                       _logger.Trace($"[{_syncJobName}] Condition for job is true. Job will start to run.");
                                   }

                                   return conditionIsTrue;
                               })
                               .SetWork(() => { JobTask(); })
                               .OnFaulted(task =>
                               {
                                   // A fault gets the same one-minute delay as a completed run, so
                                   // a failing check is retried about every minute instead of
                                   // immediately.
                                   _nextJobRunTime = DateTime.UtcNow.AddMinutes(1);
                                   _logger.Debug($"[{_syncJobName}] Job faulted unexpectedly. Next job run time is at {_nextJobRunTime.ToString()} UTC.", task.Exception);
                               })
                               .OnAnyResult(task =>
                               {
                                   // The flags and the pause status are cleared here as well as at
                                   // the end of JobTask, so an exception that skips JobTask's last
                                   // lines still leaves them reset once this handler runs.
                                   IsJobCurrentlyRunning = false;
                                   ProcessorBase.SetPauseStatus(false);

                                   // A canceled job is dropped rather than re-enqueued, which is
                                   // how Stop ends the repetition; a later Start builds a fresh
                                   // job.
                                   if (_checkReportJobsJob.Canceled)
                                   {
                                       _logger.Trace($"[{_syncJobName}] Job canceled.");
                                       HasJobStarted = false;
                                       _checkReportJobsJob = null;

                                       return;
                                   }

                                   _logger.Trace($"[{_syncJobName}] Enqueuing job.");
                                   // Re-enqueuing the same job object is what makes it recurring;
                                   // the condition above then holds it back until the next run
                                   // time.
                                   _checkReportJobsJob.Enqueue();
                               })
                               .OnCompleted(task =>
                               {
                                   _nextJobRunTime = DateTime.UtcNow.AddMinutes(1);
                                   _logger.Trace($"[{_syncJobName}] Job completed. Next job run time is at {_nextJobRunTime.ToString()} UTC.");
                               })
                               .OnCanceled(task => { _logger.Trace($"[{_syncJobName}] Canceling job."); })
                               .Enqueue();
            HasJobStarted = true;
        }
        #endregion

        /// <summary>
        /// Throws if Start has not run, or if a canceled run has already cleared the job reference.
        /// </summary>
        public void Stop()
        {
            _logger.Trace($"[{_syncJobName}] Cancel Requested.");
            _checkReportJobsJob.Cancel();
        }

        #region Job Tasks

        public void JobTask()
        {
            // When processing is already paused, this waits or yields as
            // PauseProcessingWhereRequired decides before the run claims the pause status itself.
            if (ProcessorBase.IsProcessingPaused)
            {
                ProcessorBase.PauseProcessingWhereRequired();
            }

            // Sets the shared pause status for the length of the run; the result handler
            // registered in Start sets it back to false.
            ProcessorBase.SetPauseStatus(true);
            _logger.Trace($"[{_syncJobName}] Starting job.");
            IsJobCurrentlyRunning = true;
            _runtimeTimer.Reset();
            _runtimeTimer.Start();

            _logger.Trace($"[{_syncJobName}] Getting custom reports to see if there are any jobs we need to create or stop.");

            // Passing null asks the service for custom reports without a filter; each report
            // returned is handed to the scheduler, which decides what to create or stop.
            var customReports = _customReportsService.GetCustomReports(null);
            foreach (CustomReports customReport in customReports)
            {
                _reportJobScheduler.CheckJobsForCustomReport(customReport);
            }

            _runtimeTimer.Stop();
            IsJobCurrentlyRunning = false;
            _logger.Trace($"[{_syncJobName}] All custom reports checked. Elapsed Runtime [{_runtimeTimer.Elapsed}]");
        }
        #endregion

    }
}
