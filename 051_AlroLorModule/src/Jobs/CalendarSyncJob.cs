using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Threading.Tasks;
using Task = System.Threading.Tasks.Task;
using Common.Logging;
using Microsoft.Exchange.WebServices.Data;
using AlroLor.Module.EWS_Modules;
using AlroLor.Module.Exchange_Web_Service;
using AlroLor.Module.Models;
using AlroLor.Module.Services;
using AlneBex.Client.Transport;
using AlneBex.Jobs;
using AlneBex.ServiceModel.Transport;
using AlneBex.ServiceModel.Transport.OMX.ToClient;

namespace AlroLor.Module.Jobs
{
    /// <summary>
    /// Runs one repeating sync loop for a single employee. The job is re-enqueued after every run
    /// until it is canceled, and the condition gates each run to at most once every ten minutes.
    /// </summary>
    public class CalendarSyncJob
    {
        #region Member variables

        private readonly ILog _logger;
        private readonly Func<IJob>       _jobFactory;
        private readonly ITransportListener _transportListener;
        private readonly IEmployeeService _employeeService;
        private readonly IExchangeServiceManagement _exchangeServiceManagement;
        private readonly IExchangeCalendarModule _exchangeCalendarModule;

        private IJob _calendarSyncJob;
        private readonly Stopwatch _runtimeTimer;
        private DateTime _nextJobRunTime;

        private int _employeeID;

        #endregion

        public bool IsJobCurrentlyRunning { get; set; }

        public bool HasJobStarted { get; set; }

        private string _syncJobName = string.Empty;

        /// <summary>
        /// Creates a new calendar sync job channel for an employee's calendar.
        /// </summary>
        /// <param name="loggerFactory">The logging factory for app settings.</param>
        /// <param name="jobFactory">Factory to create the necessary IJob for the scheduled task.</param>
        /// <param name="transportListener">Transport listener for the application.</param>
        /// <param name="employeeService">Employee service object.</param>
        /// <param name="exchangeServiceManagement">All exchance services objects for employees.</param>
        /// <param name="exchangeCalendarModule">Module that handles the syncing of employee calendars.</param>
        /// <param name="employeeID">EmployeeID of the person who's calendar is being synced.</param>
        public CalendarSyncJob(ILoggerFactoryAdapter loggerFactory, Func<IJob> jobFactory, ITransportListener transportListener,
            IEmployeeService employeeService, IExchangeServiceManagement exchangeServiceManagement, IExchangeCalendarModule exchangeCalendarModule, int employeeID)
        {
            _logger = loggerFactory.GetLogger(GetType());
            _jobFactory = jobFactory;
            _transportListener = transportListener;
            _employeeService = employeeService;
            _exchangeServiceManagement = exchangeServiceManagement;
            _exchangeCalendarModule = exchangeCalendarModule;
            _runtimeTimer = new Stopwatch();
            _nextJobRunTime = OMXUtility.nullDate;
            IsJobCurrentlyRunning = false;
            HasJobStarted = false;
            _employeeID = employeeID;
            _syncJobName = String.Format("CalendarSyncJob-ID:{0}", _employeeID);
        }

        /// <summary>
        /// Tells this calendar sync job to start syncing an employee's Calendar with Exchange.
        /// </summary>
        public void Start()
        {
            _logger.Trace(String.Format("[OMX] [{0}] Creating calendar sync job for employee with ID {1}.", _syncJobName, _employeeID));
            _calendarSyncJob = _jobFactory.Invoke();
            _calendarSyncJob
                .SetName(_syncJobName)

                // start the job when the time comes
                .ExecuteOnCondition(() =>
                {
                    // Until the first run finishes, _nextJobRunTime is the null date, so the
                    // condition is true straight away and the first sync runs as soon as the job
                    // is polled.
                    var start = DateTime.UtcNow > _nextJobRunTime;
                    if (start)
                        _logger.Trace(string.Format("[OMX] [{0}] Condition for calendar sync job is true. Job will start to run.", _syncJobName));

                    return start;
                })

                // that runs this work
                .SetWork(() =>
                {
                    JobTask();
                })

                // if the job faulted
                .OnFaulted(task =>
                {
                    // A fault waits the same ten minutes as a success, so a failing employee is
                    // retried on the normal schedule rather than at once.
                    _nextJobRunTime = DateTime.UtcNow.AddMinutes(10);
                    _logger.Debug(string.Format("[OMX] [{0}] Calendar sync job faulted unexpectedly. Next job run time is at {1} UTC.",
                         _syncJobName, _nextJobRunTime.ToString()), task.Exception);
                })

                // always take the result of the job
                .OnAnyResult(task =>
                {
                    // Runs on every outcome, including faults thrown out of JobTask, so the pause
                    // flag set at the start of JobTask is always cleared and other processors are
                    // never left paused.
                    OMXUtility.ResetCaches();
                    IsJobCurrentlyRunning = false;
                    ProcessorBase.SetPauseStatus(false);

                    // Canceled is the only exit from the loop. Clearing the job and HasJobStarted
                    // lets Start build a fresh job later. Every other result re-enqueues, and the
                    // condition then holds it until _nextJobRunTime.
                    if (_calendarSyncJob.Canceled)
                    {
                        _logger.Trace(String.Format("[OMX] [{0}] Calendar sync job canceled.", _syncJobName));
                        HasJobStarted = false;
                        _calendarSyncJob = null;
                        return;
                    }

                    _logger.Trace(String.Format("[OMX] [{0}] Enqueuing calendar sync job.", _syncJobName));
                    _calendarSyncJob.Enqueue();
                })

                // if the job completed successfully
                .OnCompleted(task =>
                {
                    _nextJobRunTime = DateTime.UtcNow.AddMinutes(10);
                    _logger.Trace(String.Format("[OMX] [{0}] Calendar sync job completed. Next job run time is at {1} UTC.",
                         _syncJobName, _nextJobRunTime.ToString()));
                })

                // if the job canceled
                .OnCanceled(task =>
                {
                    _logger.Trace(String.Format("[OMX] [{0}] Canceling calendar sync job.", _syncJobName));
                })

                // enqueue the job
                .Enqueue();

            HasJobStarted = true;
        }

        /// <summary>
        /// Tells this calendar sync job to stop syncing an employee's calendar.
        /// </summary>
        public void Stop()
        {
            _logger.Trace(String.Format("[OMX] [{0}] Cancel Requested.", _syncJobName));
            // Does nothing if Start was never called, or if a cancel has already completed,
            // because _calendarSyncJob is null then.
            _calendarSyncJob?.Cancel();
        }

        /// <summary>
        /// The job task that performs the work for syncing the employee's calendar with Exchange.
        /// </summary>
        public void JobTask()
        {
            // Waits for any other processor holding the pause to finish, then takes the pause
            // itself. OnAnyResult releases it.
            if (ProcessorBase.IsProcessingPaused)
            {
                ProcessorBase.PauseProcessingWhereRequired();
            }

            ProcessorBase.SetPauseStatus(true);
            _logger.Trace(String.Format("[OMX] [{0}] Starting calendar Sync job.", _syncJobName));
            IsJobCurrentlyRunning = true;
            _runtimeTimer.Reset();
            _runtimeTimer.Start();
            var employee = _employeeService.GetEmployee(x => x.EmployeeID == _employeeID);
            var appointmentIDsToRefresh = new List<int>();

            // When sync has been disabled, nothing is synced, but the job still records the sync
            // date and tells the client to refresh before the cancel takes effect.
            if (employee.ExchangeCalendarSyncEnabled)
            {
                _logger.Trace(string.Format("[OMX] [{0}] Checking to see if the employee is still authenticated to Exchange.", _syncJobName));
                var employeeExchangeLoginCredentials = _exchangeServiceManagement.AssembleEmployeeLoginCredentials(employee);
                int authenticationResult = _exchangeServiceManagement.TestEmployeeConnectionToExchange(employee, employeeExchangeLoginCredentials);

                // The authentication result is saved to the employee record before the check
                // below, so a failed status is stored even though the method then throws.
                employee.ExchangeAuthenticationStatus = authenticationResult;
                _employeeService.UpdateEmployee(employee);

                // Only status 4 counts as authenticated; every other value makes this run fail.
                if (authenticationResult != 4)
                {
                    _logger.Trace(string.Format("[OMX] [{0}] Employee is no longer authenticated.", _syncJobName));
                    // The client is told on a background task, so sending the message does not
                    // delay the throw that faults this run.
                    Task.Run(() =>
                    {
                        // let the client know that the user is no longer authenticated.
                        _transportListener.EnqueueMessage(new TransportMessage<RefreshAuthenticationStatusMessage>
                        {
                            To = TransportClientType.SchedulingModuleClient,
                            RespondBackTo = Guid.Empty,
                            Message = new RefreshAuthenticationStatusMessage()
                            {
                                employeeID = employee.EmployeeID,
                                AuthenticationStatus = authenticationResult
                            }
                        });
                    });

                    // Throwing makes the job fault, which schedules the next attempt ten minutes
                    // out; the job is not stopped here.
                    throw new System.Exception("Employee not authenticated to Exchange");
                }
                _logger.Trace(string.Format("[OMX] [{0}] Getting all synced and unsynced appointments.", _syncJobName));
                // Get OT and EWS appointments.
                var exchangeService = _exchangeServiceManagement.exchangeServices[_employeeID].EmployeeExchangeService;

                // An explicit from-date on the employee, if set, takes priority; otherwise sync
                // resumes from the last sync date.
                var fromDate = employee.ExchangeSyncAppointmentsFromDate != OMXUtility.nullDate ? employee.ExchangeSyncAppointmentsFromDate : employee.ExchangeAppointmentLastSyncDate;
                var calendarFolderID = new FolderId(employee.ExchangeCalendarFolderToSync);
                List<EWSAppointmentModel> allSyncedEWSAppointments, allUnsyncedEWSAppointments;
                List<AppointmentModel> allSyncedOTAppointments, allUnsyncedOTAppointments;
                _exchangeCalendarModule.GetSyncedAndUnsyncedAppointments(exchangeService, calendarFolderID,
                    employee, fromDate, out allSyncedEWSAppointments, out allUnsyncedEWSAppointments,
                    out allSyncedOTAppointments, out allUnsyncedOTAppointments);

                // Create the pull subscription.
                PullSubscription pullSubscription = null;

                try
                {
                    _logger.Trace(string.Format("[OMX] [{0}] Checking to see if we need to get Exchange events and process them.", _syncJobName));
                    // To be efficient with server memory resources, only create a subscription if we need to.
                    if (employee.ExchangeAddAppointments || employee.ExchangeUpdateAppointments || employee.ExchangeDeleteAppointments)
                    {
                        var eventTypes = new List<EventType>();

                        // We want to always get deleted events since we need a record of which events we need to compare against next sync.
                        if (employee.ExchangeAddAppointments)
                        {
                            _logger.Trace(string.Format("[OMX] [{0}] Need to get Exchange add events.", _syncJobName));
                            eventTypes.Add(EventType.Created);
                            eventTypes.Add(EventType.Moved);
                        }
                        if (employee.ExchangeUpdateAppointments)
                        {
                            _logger.Trace(string.Format("[OMX] [{0}] Need to get Exchange update events.", _syncJobName));
                            eventTypes.Add(EventType.Modified);
                        }
                        // Moved is added when deletes are wanted because deletions are read from
                        // Moved events. If adds already added Moved, it is not added twice.
                        if (!eventTypes.Contains(EventType.Moved) && employee.ExchangeDeleteAppointments)
                        {
                            _logger.Trace(string.Format("[OMX] [{0}] Need to get Exchange delete events.", _syncJobName));
                            eventTypes.Add(EventType.Moved);
                        }

                        _logger.Trace(string.Format("[OMX] [{0}] Getting Exchange events.", _syncJobName));
                        var processedEWSAppointmentUniqueIDs = new List<string>();
                        var deletedIDs = new List<int>();
                        pullSubscription = _exchangeCalendarModule.CreateCalendarSyncPullSubscription(exchangeService, calendarFolderID,
                            employee, fromDate, eventTypes.ToArray(), ref processedEWSAppointmentUniqueIDs, ref deletedIDs);

                        _logger.Trace(string.Format("[OMX] [{0}] Processing Exchange events.", _syncJobName));
                        _exchangeCalendarModule.ProcessCalendarSubscriptionEvents(pullSubscription, employee,
                            exchangeService, calendarFolderID, ref processedEWSAppointmentUniqueIDs, ref deletedIDs);

                        // Remove any events that match deleted ews events that have already been processed.
                        appointmentIDsToRefresh.AddRange(deletedIDs);
                        // Appointments already handled as deletions are dropped from both OT
                        // lists, so the steps below do not recreate or update them.
                        allSyncedOTAppointments.RemoveAll(x => deletedIDs.Contains(x.ScheduleID));
                        allUnsyncedOTAppointments.RemoveAll(x => deletedIDs.Contains(x.ScheduleID));

                        // Maps processed Exchange appointments back to their OT links (a series' link
                        // names its repeat ID, a single one's its schedule ID) so that the matching OT
                        // appointments are skipped in the update step too.
                        var processedOTAppointmentIDs = allSyncedEWSAppointments.Where(x => processedEWSAppointmentUniqueIDs.Contains(x.UniqueID)).Select(x => x.OTLinkID).ToList();
                        allSyncedOTAppointments.RemoveAll(x => processedOTAppointmentIDs.Contains(x.OTLinkID));

                        // Remove from the unsynced lists (a processed series with its occurrences, which share its link).
                        allSyncedEWSAppointments.RemoveAll(x => processedEWSAppointmentUniqueIDs.Contains(x.UniqueID) || processedOTAppointmentIDs.Contains(x.OTLinkID));
                        allUnsyncedEWSAppointments.RemoveAll(x => processedEWSAppointmentUniqueIDs.Contains(x.UniqueID));
                    }

                    // Update all synced appointments in the database.
                    if (allSyncedEWSAppointments.Any())
                    {
                        _logger.Trace(string.Format("[OMX] [{0}] Updating synced EWS appointments with matching OT appointments.", _syncJobName));
                        _exchangeCalendarModule.UpdateSyncedEWSAppointments(exchangeService, calendarFolderID,
                            allSyncedEWSAppointments, allSyncedOTAppointments);
                    }

                    // Add unsynced ews appointments to the all synced ews apointments and process them for non-matched OT orphans.
                    allUnsyncedEWSAppointments.AddRange(allSyncedEWSAppointments);
                    _logger.Trace(string.Format("[OMX] [{0}] Syncing OT appointments to EWS and processing any orphans.", _syncJobName));
                    _exchangeCalendarModule.SyncOTAppointmentsToEWS(exchangeService, employee, calendarFolderID, allUnsyncedEWSAppointments, allUnsyncedOTAppointments);

                    if (pullSubscription != null)
                    {
                        _logger.Trace(string.Format("[OMX] [{0}] Properly saving and disposing of the Exchange subscription.", _syncJobName));
                        // Reads the events once more so the watermark saved next reflects
                        // everything processed in this run.
                        _exchangeCalendarModule.GetCalendarSubscriptionEvents(pullSubscription);
                        employee.ExchangeCalendarSyncWaterMark = pullSubscription.Watermark;
                        pullSubscription.Unsubscribe();
                    }
                }
                catch (Exception ex)
                {
                    // The subscription is released on failure too, so no server-side subscription
                    // is left open.
                    if (pullSubscription != null)
                        pullSubscription.Unsubscribe();

                    // "throw ex" resets the stack trace; the job still sees the exception and
                    // faults.
                    throw ex;
                }

                appointmentIDsToRefresh.AddRange(_exchangeCalendarModule.GetAppointmentIDsToUpdate(employee,
                    employee.ExchangeSyncAppointmentsFromDate));
            }
            else
            {
                _logger.Trace(string.Format("[OMX] [{0}] The job is no longer enabled. Stopping the job.", _syncJobName));
                Stop();
            }

            // Local time is stored here, while the scheduling uses UTC. This date becomes the next
            // from-date when no explicit from-date is set.
            employee.ExchangeAppointmentLastSyncDate = DateTime.Now;
            _employeeService.UpdateEmployee(employee);
            
            // Always refresh the OT calendar to make sure everything is synced properly.
            Task.Run(() =>
            {
                _transportListener.EnqueueMessage(new TransportMessage<RefreshOTCalendarMessage>
                {
                    To = TransportClientType.SchedulingModuleClient,
                    RespondBackTo = Guid.Empty,
                    Message = new RefreshOTCalendarMessage()
                    {
                        appointmentsToRefresh = appointmentIDsToRefresh,
                    }
                });
            });

            _runtimeTimer.Stop();
            // OnAnyResult also clears this flag, which covers runs that throw before reaching this
            // line.
            IsJobCurrentlyRunning = false;
            _logger.Trace(String.Format("[OMX] [{0}] Calendar sync job finished. Elapsed Runtime [{1}]", _syncJobName, _runtimeTimer.Elapsed));
        }
    }
}
