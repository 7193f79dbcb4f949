/*
 * Runs a recurring background pass that reconciles per-employee Exchange sync jobs with the
 * employee list: current employees get their jobs checked, and non-current ones have all their
 * jobs stopped. Start builds a job from the factory whose condition gate, work and result handlers
 * form a loop. After each run the job re-enqueues itself, and the gate lets it run again only once
 * _nextJobRunTime has passed, which both completion and failure push ten minutes ahead. Stop
 * cancels the job, and the any-result handler then drops it instead of re-enqueuing it. JobTask
 * also sets the shared ProcessorBase pause flag, which the any-result handler clears.
 */
using System;
using System.Diagnostics;
using System.Linq;
using Common.Logging;
using AlneBex.Jobs;
using AlroLor.Module;
using AlroLor.Module.Models;
using AlroLor.Module.Services;

namespace AlroLor.Module.Jobs
{
	public class CheckSyncJobsJob
	{
		public bool IsJobCurrentlyRunning {
			get {
				return _isJobCurrentlyRunning;
			}
			private set {
				_isJobCurrentlyRunning = value;
			}
		}

		public bool HasJobStarted {
			get {
				return _hasJobStarted;
			}
			private set {
				_hasJobStarted = value;
			}
		}

		private string _syncJobName = string.Empty;

		private readonly ILog _logger;
		private readonly Func<IJob> _jobFactory;
		private readonly IEmployeeService _employeeService;
		private readonly IExchangeJobScheduler _exchangeJobScheduler;
		/// <summary>
		/// Job instance built by Start; the any-result handler sets it to null once a cancellation
		/// is seen.
		/// </summary>
		private IJob _checkSyncJobsJob;
		private readonly Stopwatch _runtimeTimer;
		/// <summary>
		/// UTC time that gates the next run; completion and fault both set it ten minutes after the
		/// moment the run ended.
		/// </summary>
		private DateTime _nextJobRunTime;
		private bool _isJobCurrentlyRunning;
		private bool _hasJobStarted;

		/// <summary>
		/// CheckSyncJobsJob constructor - Initializes the loggerFactory, jobFactory, _employeeService, _exchangeJobScheduler.
		/// It also sets default values to IsJobCurrentlyRunning and HasJobStarted.
		/// </summary>
		/// <param name="loggerFactory"></param>
		/// <param name="jobFactory"></param>
		/// <param name="employeeService"></param>
		/// <param name="exchangeJobScheduler"></param>
		public CheckSyncJobsJob(ILoggerFactoryAdapter loggerFactory, Func<IJob> jobFactory, IEmployeeService employeeService, IExchangeJobScheduler exchangeJobScheduler)
		{
			_logger = loggerFactory.GetLogger(GetType());
			_jobFactory = jobFactory;
			_employeeService = employeeService;
			_exchangeJobScheduler = exchangeJobScheduler;
			_runtimeTimer = new Stopwatch();
			_nextJobRunTime = OMXUtility.nullDate;
			IsJobCurrentlyRunning = false;
			HasJobStarted = false;
			_syncJobName = "CheckSyncJobsJob";
		}

		public void Start()
		{
			_logger.Trace($"[{_syncJobName}] Creating check sync jobs job.");

			_checkSyncJobsJob = _jobFactory();
			_checkSyncJobsJob
				.SetName(_syncJobName)
				.ExecuteOnCondition(() => {
					// Evaluated by the job before each run; for example, a run completing at 12:00
					// UTC sets 12:10, so checks before then return false.
					var result = (DateTime.UtcNow > _nextJobRunTime);

					if (result) {
						_logger.Trace($"[{_syncJobName}] Condition for job is true. Job will start to run.");
					}

					return result;
				})
				.SetWork(() => {
					JobTask();
				})
				.OnFaulted(task => {
					_nextJobRunTime = DateTime.UtcNow.AddMinutes(10);
					_logger.Debug($"[{_syncJobName}] Job faulted unexpectedly. Next job run time is at {_nextJobRunTime.ToString()} UTC.", task.Exception);
				})
				.OnAnyResult(task => {
					// Runs after any outcome, so the running flag and the pause status are cleared
					// even when JobTask throws partway through.
					IsJobCurrentlyRunning = false;
					ProcessorBase.SetPauseStatus(false);

					if (_checkSyncJobsJob.Canceled) {
						_logger.Trace($"[{_syncJobName}] Job canceled.");
						HasJobStarted = false;
						_checkSyncJobsJob = null;
					} else {
						_logger.Trace($"[{_syncJobName}] Enqueuing job.");
						// Re-enqueuing keeps the loop going; the condition gate then holds the job
						// until the next run time.
						_checkSyncJobsJob.Enqueue();
					}
				})
				.OnCompleted(task => {
					_nextJobRunTime = DateTime.UtcNow.AddMinutes(10);
					_logger.Trace($"[{_syncJobName}] Job completed. Next job run time is at {_nextJobRunTime.ToString()} UTC.");
				})
				.OnCanceled(task => {
					_logger.Trace($"[{_syncJobName}] Canceling job.");
				})
				.Enqueue();

			HasJobStarted = true;
		}

		public void Stop()
		{
			_logger.Trace($"[{_syncJobName}] Cancel Requested.");
			// The cancellation is handled in the any-result handler, which clears HasJobStarted
			// and the job reference.
			_checkSyncJobsJob.Cancel();
		}

		public void JobTask()
		{
			// If processing is already paused, ProcessorBase pause handling is called before this
			// run sets the pause flag itself.
			if (ProcessorBase.IsProcessingPaused) {
				ProcessorBase.PauseProcessingWhereRequired();
			}
		    
			ProcessorBase.SetPauseStatus(true);

			_logger.Trace($"[{_syncJobName}] Starting job.");

			IsJobCurrentlyRunning = true;
			_runtimeTimer.Reset();
			_runtimeTimer.Start();

			_logger.Trace($"[{_syncJobName}] Getting current employees to see if there are any jobs we need to create or stop.");
			// ToList reads the whole current-employee list before any scheduler call is made.
			var employees = _employeeService.GetEmployees(x => x.Current).ToList();
            foreach (var employee in employees)
            {
                _exchangeJobScheduler.CheckJobsForEmployee(employee);
            }

            _logger.Trace($"[{_syncJobName}] Getting hidden employees to see if there are any jobs we need to stop.");
			// Projected to IDs because StopAllJobs takes only the employee ID.
			foreach (var employeeID in _employeeService.GetEmployees(x => x.Current == false)
                .Select(employee => employee.EmployeeID)) {
                _exchangeJobScheduler.StopAllJobs(employeeID);
			}

			_runtimeTimer.Stop();
			IsJobCurrentlyRunning = false;
			_logger.Trace($"[{_syncJobName}] All employees checked. Elapsed Runtime [{_runtimeTimer.Elapsed}]");
		}
	}
}
