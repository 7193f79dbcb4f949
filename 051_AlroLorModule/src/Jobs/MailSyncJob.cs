/*
 * Periodically runs one employee's Exchange mail import as a self-re-enqueuing background job, one
 * instance per employee ID. Start wires a job whose gate waits for _nextJobRunTime and whose work
 * is JobTask. Its handlers push the next run ten minutes out after completion or fault, reset
 * caches and the shared pause flag, and then either re-enqueue the job or, once canceled, drop it.
 * JobTask reloads the employee each pass: disabled sync stops the job, a failed Exchange
 * connection test notifies the Outlook client and faults the run, and otherwise mail is imported
 * when IsDMSAccessible passes.
 */
using System;
using System.Diagnostics;
using System.Threading.Tasks;
using Task = System.Threading.Tasks.Task;
using Common.Logging;
using Microsoft.Exchange.WebServices.Data;
using AlneBex.Client.Transport;
using AlneBex.Jobs;
using AlneBex.ServiceModel.Transport;
using AlneBex.ServiceModel.Transport.OMX.ToClient;
using AlroLor.Module;
using AlroLor.Module.EWS_Modules;
using AlroLor.Module.Exchange_Web_Service;
using AlroLor.Module.Models;
using AlroLor.Module.Services;

namespace AlroLor.Module.Jobs
{
	public class MailSyncJob
	{
		/// <summary>
		/// Unlike CheckSyncJobsJob, both flags have public setters, so code outside this class can
		/// change them.
		/// </summary>
		public bool IsJobCurrentlyRunning {
			get {
				return _isJobCurrentlyRunning;
			}
			set {
				_isJobCurrentlyRunning = value;
			}
		}

		public bool HasJobStarted {
			get {
				return _hasJobStarted;
			}
			set {
				_hasJobStarted = value;
			}
		}

		private string _syncJobName = string.Empty;

		private readonly ILog _logger;
		private readonly Func<IJob> _jobFactory;
		private readonly ITransportListener _transportListener;
		private readonly IEmployeeService _employeeService;
		private readonly IExchangeServiceManagement _exchangeServiceManagement;
		private readonly IExchangeEmailModule _exchangeEmailModule;
		private IJob _mailSyncJob;
		private readonly Stopwatch _runtimeTimer;
		private DateTime _nextJobRunTime;
		/// <summary>
		/// Identifies the single employee this job serves; it is used in the job name and for every
		/// employee and service lookup.
		/// </summary>
		private int _employeeID;
		private bool _isJobCurrentlyRunning;
		private bool _hasJobStarted;

		/// <summary>
		/// MailSyncJob constructor - Initializes the loggerFactory, jobFactory, _transportListener, _employeeService, _exchangeServiceManagement, _exchangeEmailModule.
		/// It also sets default values to IsJobCurrentlyRunning and HasJobStarted.
		/// </summary>
		/// <param name="loggerFactory"></param>
		/// <param name="jobFactory"></param>
		/// <param name="transportListener"></param>
		/// <param name="employeeService"></param>
		/// <param name="exchangeServiceManagement"></param>
		/// <param name="exchangeEmailModule"></param>
		/// <param name="employeeID"></param>
		public MailSyncJob(ILoggerFactoryAdapter loggerFactory, Func<IJob> jobFactory, ITransportListener transportListener, IEmployeeService employeeService, IExchangeServiceManagement exchangeServiceManagement,
			IExchangeEmailModule exchangeEmailModule, int employeeID)
		{
			_logger = loggerFactory.GetLogger(GetType());
			_jobFactory = jobFactory;
			_transportListener = transportListener;
			_employeeService = employeeService;
			_exchangeServiceManagement = exchangeServiceManagement;
			_exchangeEmailModule = exchangeEmailModule;
			_runtimeTimer = new Stopwatch();
			_nextJobRunTime = OMXUtility.nullDate;
			IsJobCurrentlyRunning = false;
			HasJobStarted = false;
			_employeeID = employeeID;
			// For example, employee 42 gives the name MailSyncJob-ID:42, which prefixes every log
			// line.
			_syncJobName = $"MailSyncJob-ID:{_employeeID}";
		}

		public void Start()
		{
			_logger.Trace($"[OMX] [{_syncJobName}] Creating mail sync job for employee with ID {_employeeID}.");

			_mailSyncJob = _jobFactory();
			_mailSyncJob
				.SetName(_syncJobName)
				.ExecuteOnCondition(() => {
					// Gate checked before each run; it opens only after the UTC time set by the
					// last completion or fault.
					var result = (DateTime.UtcNow > _nextJobRunTime);

					if (result) {
						_logger.Trace($"[OMX] [{_syncJobName}] Condition for mail sync job is true. Job will start to run.");
					}

					return result;
				})
				.SetWork(() => {
					JobTask();
				})
				.OnFaulted(task => {
					// A fault, including the not-authenticated exception thrown by JobTask, delays
					// the next attempt by ten minutes, the same as a completion.
					_nextJobRunTime = DateTime.UtcNow.AddMinutes(10);
					_logger.Debug($"[OMX] [{_syncJobName}] Mail sync job faulted unexpectedly. Next job run time is at {_nextJobRunTime.ToString()} UTC.", task.Exception);
				})
				.OnAnyResult(task => {
					// Runs on every outcome, so caches are reset and the pause flag set by JobTask
					// is released even after an exception.
					OMXUtility.ResetCaches();

					IsJobCurrentlyRunning = false;
					ProcessorBase.SetPauseStatus(false);

					// After cancellation the job is dropped and HasJobStarted is cleared;
					// otherwise the job re-enqueues itself and waits on the gate.
					if (_mailSyncJob.Canceled) {
						_logger.Trace($"[OMX] [{_syncJobName}] Mail sync job canceled.");
						HasJobStarted = false;
						_mailSyncJob = null;
					} else {
						_logger.Trace($"[OMX] [{_syncJobName}] Enqueuing mail sync job.");
						_mailSyncJob.Enqueue();
					}
				})
				.OnCompleted(task => {
					_nextJobRunTime = DateTime.UtcNow.AddMinutes(10);
					_logger.Trace($"[OMX] [{_syncJobName}] Mail sync job completed. Next job run time is at {_nextJobRunTime.ToString()} UTC.");
				})
				.OnCanceled(task => {
					_logger.Trace($"[OMX] [{_syncJobName}] Canceling mail sync job.");
				})
				.Enqueue();

			HasJobStarted = true;
		}

		public void Stop()
		{
			_logger.Trace($"[OMX] [{_syncJobName}] Cancel Requested.");
			// Null-conditional, so a call before Start, or after the any-result handler has
			// cleared the job, does nothing.
			_mailSyncJob?.Cancel();
		}

		public void JobTask()
		{
			// If processing is already paused, ProcessorBase is consulted first, and then this run
			// sets the pause flag; the any-result handler resets it to false.
			if (ProcessorBase.IsProcessingPaused) {
				ProcessorBase.PauseProcessingWhereRequired();
			}
		    
			ProcessorBase.SetPauseStatus(true);

			_logger.Trace($"[OMX] [{_syncJobName}] Starting mail Sync job.");

			IsJobCurrentlyRunning = true;
			_runtimeTimer.Reset();
			_runtimeTimer.Start();

			// The employee is reloaded on each run, so changes to the sync setting or credentials
			// take effect on the next pass.
			var currentEmployee = _employeeService.GetEmployee(x => x.EmployeeID == _employeeID);

            if (currentEmployee.ExchangeMailSyncEnabled) {
                _logger.Trace($"[OMX] [{_syncJobName}] Checking to see if the employee is still authenticated to Exchange.");
                var exchangeCredentials = _exchangeServiceManagement.AssembleEmployeeLoginCredentials(currentEmployee);
                var currentEmployeeAuthenticationStatus = _exchangeServiceManagement.TestEmployeeConnectionToExchange(currentEmployee, exchangeCredentials);
                // The tested status is stored and saved before it is acted on, so it is persisted
                // even when the run then throws.
                currentEmployee.ExchangeAuthenticationStatus = currentEmployeeAuthenticationStatus;
                _employeeService.UpdateEmployee(currentEmployee);

                // Any status other than 4 is treated as not authenticated.
                if (currentEmployeeAuthenticationStatus != 4) {
                    _logger.Trace($"[OMX] [{_syncJobName}] Employee is no longer authenticated.");
					#pragma warning disable 4014
					// Fire-and-forget: the notification is queued on another task and not awaited,
					// which is why warning 4014 is disabled around it.
					Task.Run(() => {
						_transportListener.EnqueueMessage(new TransportMessage<RefreshAuthenticationStatusMessage> {
							To = TransportClientType.Outlook,
							RespondBackTo = Guid.Empty,
							Message = new RefreshAuthenticationStatusMessage {
								employeeID = currentEmployee.EmployeeID,
								AuthenticationStatus = currentEmployeeAuthenticationStatus
							}
						});
					});
					#pragma warning restore 4014

                    // Throwing ends the run before the last sync date is written, and the run goes
                    // through the fault handler.
                    throw new Exception("Employee not authenticated to Exchange");
                }

                _logger.Trace($"[OMX] [{_syncJobName}] Checking DMS access.");
                // The same service object is passed to both the EWS email fetch and the import
                // below.
                var service = _exchangeServiceManagement.exchangeServices[_employeeID].EmployeeExchangeService;
                if (_exchangeEmailModule.IsDMSAccessible(currentEmployee)) {

                    _logger.Trace($"[OMX] [{_syncJobName}] Getting all OT and EWS emails.");
                    var otEmailDocuments = _exchangeEmailModule.GetOTDocuments();
                    var ewsEmails = _exchangeEmailModule.GetEWSEmails(service, currentEmployee);

                    _logger.Trace($"[OMX] [{_syncJobName}] Getting all contacts with emails and building white and black lists.");
                    var contactEmails = _exchangeEmailModule.GetContactsWithEmails(currentEmployee);
                    var whiteList = _exchangeEmailModule.BuildWhiteList(currentEmployee);
                    var blackList = _exchangeEmailModule.BuildBlackList(currentEmployee);

                    var unspecifiedID = _exchangeEmailModule.GetUnspecifiedID(currentEmployee.CompanyID);

                    _logger.Trace($"[OMX] [{_syncJobName}] Starting email import since last sync.");
                    _exchangeEmailModule.ImportMailSinceLastSync(service, currentEmployee, otEmailDocuments, ewsEmails, contactEmails, whiteList, blackList, unspecifiedID);
                    // Set in local time with DateTime.Now, while the scheduling fields use UTC; it
                    // is persisted by the UpdateEmployee call at the end of the method.
                    currentEmployee.ExchangeSyncMailFromDate = DateTime.Now;
                } else {
                    _logger.Trace($"[OMX] [{_syncJobName}] DMS cannot be accessed. Mail sync job will not run.");
                }
            } else {
                _logger.Trace($"[OMX] [{_syncJobName}] The job is no longer enabled. Stopping the job.");
                // Stop only requests cancellation; the rest of this method still runs, so the last
                // sync date is saved and the refresh message is sent.
                Stop();
            }

			// Reached whether or not the import ran, including when the DMS check failed or the
			// job was stopped.
			currentEmployee.ExchangeMailLastSyncDate = DateTime.Now;
			_employeeService.UpdateEmployee(currentEmployee);

			#pragma warning disable 4014
			// Also fire-and-forget; it tells the Outlook client to refresh its document list after
			// each pass that reaches this point.
			Task.Run(() => {
				_transportListener.EnqueueMessage(new TransportMessage<RefreshOTDocumentsListMessage> {
					To = TransportClientType.Outlook,
					RespondBackTo = Guid.Empty,
					Message = new RefreshOTDocumentsListMessage()
				});
			});
			#pragma warning restore 4014

			_runtimeTimer.Stop();
			IsJobCurrentlyRunning = false;
			_logger.Trace($"[OMX] [{_syncJobName}] Mail sync job finished. Elapsed Runtime [{_runtimeTimer.Elapsed}]");
		}
	}
}
