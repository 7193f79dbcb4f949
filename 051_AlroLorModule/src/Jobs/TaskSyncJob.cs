/*
 * Runs a recurring sync for one employee between OT calls, to-dos and project assignments and that
 * employee's Exchange tasks. Start takes a job from the factory and gives it a pipeline: a
 * condition holds each run back until a stored UTC time, the work is JobTask, and the handlers set
 * the next run ten minutes ahead and put the job back on the queue unless it was canceled. JobTask
 * checks that sync is still enabled and that the employee can still reach Exchange, then gathers
 * linked and unlinked task lists. If add, update or delete sync is on, it pulls Exchange events
 * through a pull subscription and prunes the lists of what those events handled. It then updates
 * linked tasks, pushes the rest, saves the subscription watermark, stamps the last sync date and
 * sends a task refresh message to desktop clients. The static pause status in ProcessorBase is set
 * while the work runs and cleared in OnAnyResult.
 */
using Common.Logging;
using Microsoft.Exchange.WebServices.Data;
using AlneBex.Client.Transport;
using AlneBex.Jobs;
using AlneBex.ServiceModel.Transport;
using AlneBex.ServiceModel.Transport.OMX;
using AlneBex.ServiceModel.Transport.OMX.Data_Classes;
using AlneBex.ServiceModel.Transport.OMX.ToClient;
using AlroLor.Module.EWS_Modules;
using AlroLor.Module.Exchange_Web_Service;
using AlroLor.Module.Models;
using AlroLor.Module.Services;
using LinqLayer;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Threading.Tasks;
using Task = System.Threading.Tasks.Task;
using EventType = Microsoft.Exchange.WebServices.Data.EventType;

namespace AlroLor.Module.Jobs
{
    /// <summary>
    /// Each instance is bound to the one employee ID given to its constructor, and that ID drives
    /// every lookup and message below.
    /// </summary>
    public class TaskSyncJob
    {
        //properties
        public bool IsJobCurrentlyRunning { get; set; }
        /// <summary>
        /// Set true once Start has enqueued the job, and set false again only when OnAnyResult
        /// handles a cancel; faults and completions leave it true.
        /// </summary>
        public bool HasJobStarted { get; set; }
        /// <summary>
        /// Built in the constructor from the employee ID, so ID 42 gives "TaskSyncJob-ID:42"; it
        /// names the job and tags every log line.
        /// </summary>
        private string _syncJobName = string.Empty;

        //declarations
        private readonly ILog _logger;
        private readonly Func<IJob> _jobFactory;
        private readonly ITransportListener _transportListener;
        private readonly IEmployeeService _employeeService;
        private readonly IExchangeServiceManagement _exchangeServiceManagement;
        private readonly IExchangeTaskModule _exchangeTaskModule;
        /// <summary>
        /// Created in Start and set to null after a canceled run finishes, which is why Stop uses a
        /// null-conditional call.
        /// </summary>
        private IJob _taskSyncJob;
        private readonly Stopwatch _runtimeTimer;
        /// <summary>
        /// UTC time that the run condition compares against; it starts at OMXUtility.nullDate and
        /// is moved ten minutes ahead after each completed or faulted run.
        /// </summary>
        private DateTime _nextJobRunTime;
        private int _employeeID;

        //constructor
        public TaskSyncJob(
            ILoggerFactoryAdapter loggerFactory,
            Func<IJob> jobFactory,
            ITransportListener transportListener,
            IEmployeeService employeeService,
            IExchangeServiceManagement exchangeServiceManagement,
            IExchangeTaskModule exchangeTaskModule,
            int employeeID)
        {
            _logger = loggerFactory.GetLogger(GetType());
            _jobFactory = jobFactory;
            _transportListener = transportListener;
            _employeeService = employeeService;
            _exchangeServiceManagement = exchangeServiceManagement;
            _exchangeTaskModule = exchangeTaskModule;
            _runtimeTimer = new Stopwatch();
            _nextJobRunTime = OMXUtility.nullDate;
            IsJobCurrentlyRunning = false;
            HasJobStarted = false;
            _employeeID = employeeID;
            _syncJobName = string.Format("TaskSyncJob-ID:{0}", _employeeID);
        }

        //start the job
        public void Start()
        {
            _logger.Trace(string.Format("[OMX] [{0}] Creating task sync job for employee with ID {1}.", _syncJobName, _employeeID));
            // Each Start takes a new job from the factory and configures it fully before the first
            // Enqueue below.
            _taskSyncJob = _jobFactory();

            //setup the pipeline
            _taskSyncJob
                .SetName(_syncJobName)
                .ExecuteOnCondition(() =>
                {
                    // If a run completes at time T, this becomes T plus ten minutes, so condition
                    // checks before then return false and the work is not started.
                    var result = DateTime.UtcNow > _nextJobRunTime;
                    if (result)
                    {
                        _logger.Trace(string.Format("[OMX] [{0}] Condition for task sync job is true. Job will start to run.", _syncJobName));
                    }
                    return result;
                })
                .SetWork(() =>
                {
                    JobTask();
                })
                .OnFaulted(task =>
                {
                    // A fault also pushes the next run ten minutes out, so a failed sync,
                    // including the unauthenticated case thrown in JobTask, retries at the same
                    // pace as a successful one.
                    _nextJobRunTime = DateTime.UtcNow.AddMinutes(10);
                    _logger.Debug(string.Format("[OMX] [{0}] Task sync job faulted unexpectedly. Next job run time is at {1} UTC.", _syncJobName, _nextJobRunTime.ToString()), task.Exception);
                })
                .OnAnyResult(task =>
                {
                    // Clears the running flag and the shared pause status that JobTask set. This
                    // matters when JobTask threw, because it then never reached its own reset at
                    // the end.
                    OMXUtility.ResetCaches();
                    IsJobCurrentlyRunning = false;
                    ProcessorBase.SetPauseStatus(false);
                    //decide whether to enqueue to continue running
                    if (_taskSyncJob.Canceled)
                    {
                        _logger.Trace(string.Format("[OMX] [{0}] Task sync job canceled.", _syncJobName));
                        HasJobStarted = false;
                        _taskSyncJob = null;
                        return;
                    }
                    _logger.Trace(string.Format("[OMX] [{0}] Enqueuing task sync job.", _syncJobName));
                    // The same configured job goes back on the queue; its condition keeps it idle
                    // until _nextJobRunTime has passed.
                    _taskSyncJob.Enqueue();
                })
                .OnCompleted(task =>
                {
                    _nextJobRunTime = DateTime.UtcNow.AddMinutes(10);
                    _logger.Trace(string.Format("[OMX] [{0}] Task sync job completed. Next job run time is at {1} UTC.", _syncJobName, _nextJobRunTime.ToString()));
                })
                .OnCanceled(task =>
                {
                    _logger.Trace(string.Format("[OMX] [{0}] Canceling task sync job.", _syncJobName));
                });

            // First enqueue of the configured job; HasJobStarted is only set once this call
            // returns.
            _taskSyncJob.Enqueue();

            HasJobStarted = true;
        }

        //cancel the job
        public void Stop()
        {
            _logger.Trace(string.Format("[OMX] [{0}] Cancel Requested.", _syncJobName));
            // Does nothing before Start() and after a cancel completes; _taskSyncJob is null then.
            _taskSyncJob?.Cancel();
        }

        //runs the task sync job
        private void JobTask()
        {
            // If processing is already paused, PauseProcessingWhereRequired is called before this
            // job sets the pause status itself on the next line.
            if (ProcessorBase.IsProcessingPaused)
            {
                ProcessorBase.PauseProcessingWhereRequired();
            }

            // Holds the shared pause status for the length of the sync; OnAnyResult sets it back
            // to false whatever the outcome.
            ProcessorBase.SetPauseStatus(true);
            _logger.Trace(string.Format("[OMX] [{0}] Starting task Sync job.", _syncJobName));
            IsJobCurrentlyRunning = true;

            // Reset before Start so the elapsed time logged at the end covers only this run.
            _runtimeTimer.Reset();
            _runtimeTimer.Start();

            //get the employee
            var employeeModel = _employeeService.GetEmployee(x => x.EmployeeID == _employeeID);

            //empty task ID dictionary
            var taskIDsToRefresh = new Dictionary<TaskType, List<int>>();

            //make sure synchronization is still enabled
            if (employeeModel.ExchangeTaskSyncEnabled)
            {
                //make sure the employee is still authenticated
                _logger.Trace(string.Format("[OMX] [{0}] Checking to see if the employee is still authenticated to Exchange.", _syncJobName));
                // The test result is written to the employee model and saved before it is checked,
                // so the stored status reflects the latest test even when the run ends here.
                var ewsLoginCredentials = _exchangeServiceManagement.AssembleEmployeeLoginCredentials(employeeModel);
                var authenticationStatus = _exchangeServiceManagement.TestEmployeeConnectionToExchange(employeeModel, ewsLoginCredentials);
                employeeModel.ExchangeAuthenticationStatus = authenticationStatus;
                _employeeService.UpdateEmployee(employeeModel);
                // Any status other than 4 ends the run here.
                if (authenticationStatus != 4)
                {
                    _logger.Trace(string.Format("[OMX] [{0}] Employee is no longer authenticated.", _syncJobName));
                    // The desktop notice is queued on a background task and not awaited, so the
                    // exception below is thrown at once. The job then faults, and OnFaulted
                    // schedules a retry in ten minutes.
                    Task.Run(() =>
                    {
                        var authenticationStatusMessage = new TransportMessage<RefreshAuthenticationStatusMessage>()
                        {
                            Message = new RefreshAuthenticationStatusMessage()
                            {
                                employeeID = employeeModel.EmployeeID,
                                AuthenticationStatus = authenticationStatus
                            },
                            To = TransportClientType.Desktop,
                            RespondBackTo = Guid.Empty
                        };
                        _transportListener.EnqueueMessage(authenticationStatusMessage);
                    });
                    // Throwing here skips everything after it in JobTask, including the last sync
                    // date update and the refresh message.
                    throw new Exception("Employee not authenticated to Exchange");
                }

                //get the synced and unsynced tasks
                _logger.Trace(string.Format("[OMX] [{0}] Getting all synced and unsynced tasks.", _syncJobName));
                var exchangeService = _exchangeServiceManagement.exchangeServices[_employeeID].EmployeeExchangeService;
                // Eight lists that GetSyncedAndUnsyncedTasks fills by ref. Two hold EWS tasks,
                // split into linked and unlinked. The rest hold OT calls, to-dos and project
                // assignments not yet reflected in Exchange, each paired with a list of records to
                // delete there.
                var syncedEWSTaskModels = new List<EWSTaskModel>();
                var unsyncedEWSTaskModels = new List<EWSTaskModel>();
                var unsyncedOTFromEWSCallModels = new List<CallModel>();
                var unsyncedOTFromEWSCallModelsToDelete = new List<CallModel>();
                var unsyncedOTFromEWSToDoModels = new List<ToDoModel>();
                var unsyncedOTFromEWSToDoModelsToDelete = new List<ToDoModel>();
                var unsyncedOTFromEWSProjectAssignmentModels = new List<ProjectAssignmentModel>();
                var unsyncedOTFromEWSProjectAssignmentModelsToDelete = new List<ProjectAssignmentModel>();
                //get a map of all synced and unsynced tasks
                _exchangeTaskModule.GetSyncedAndUnsyncedTasks(
                    exchangeService,
                    employeeModel,
                    ref syncedEWSTaskModels,
                    ref unsyncedEWSTaskModels,
                    ref unsyncedOTFromEWSCallModels,
                    ref unsyncedOTFromEWSCallModelsToDelete,
                    ref unsyncedOTFromEWSToDoModels,
                    ref unsyncedOTFromEWSToDoModelsToDelete,
                    ref unsyncedOTFromEWSProjectAssignmentModels,
                    ref unsyncedOTFromEWSProjectAssignmentModelsToDelete);

                // Declared outside the try so the catch block can unsubscribe it if any later step
                // throws.
                PullSubscription exchangeSubscription = null;
                try
                {
                    _logger.Trace(string.Format("[OMX] [{0}] Checking to see if we need to get Exchange events and process them.", _syncJobName));
                    //check to see if any exchange events have occurred since the last time the user synced
                    if (employeeModel.ExchangeAddTasks || employeeModel.ExchangeUpdateTasks || employeeModel.ExchangeDeleteTasks)
                    {
                        // Add maps to Created and Moved, update maps to Modified, and delete maps
                        // to Moved. Moved is added only once, so add plus delete gives Created and
                        // Moved.
                        var eventTypesToWatch = new List<EventType>();
                        if (employeeModel.ExchangeAddTasks)
                        {
                            _logger.Trace(string.Format("[OMX] [{0}] Need to get Exchange add events.", _syncJobName));
                            eventTypesToWatch.Add(EventType.Created);
                            eventTypesToWatch.Add(EventType.Moved);
                        }
                        if (employeeModel.ExchangeUpdateTasks)
                        {
                            _logger.Trace(string.Format("[OMX] [{0}] Need to get Exchange update events.", _syncJobName));
                            eventTypesToWatch.Add(EventType.Modified);
                        }
                        if (!eventTypesToWatch.Contains(EventType.Moved) && employeeModel.ExchangeDeleteTasks)
                        {
                            _logger.Trace(string.Format("[OMX] [{0}] Need to get Exchange delete events.", _syncJobName));
                            eventTypesToWatch.Add(EventType.Moved);
                        }
                        _logger.Trace(string.Format("[OMX] [{0}] Getting Exchange events.", _syncJobName));
                        //reset the processed task unique ids and the orphaned task ids
                        var processedEWSTaskUniqueIDs = new List<string>();
                        // Both lists are filled by ref across the next two calls: EWS unique IDs
                        // already handled by events, and OT link IDs left orphaned by them.
                        var orphanedOTLinkIDs = new List<string>();
                        //check to see if the user made updates on the exchange task and retrieve those updates if we need to
                        exchangeSubscription = _exchangeTaskModule.CreateTaskSyncPullSubscription(
                            exchangeService,
                            employeeModel,
                            eventTypesToWatch.ToArray(),
                            ref processedEWSTaskUniqueIDs,
                            ref orphanedOTLinkIDs);

                        _logger.Trace(string.Format("[OMX] [{0}] Processing Exchange events.", _syncJobName));
                        //first, process the subscription events
                        _exchangeTaskModule.ProcessTaskSubscriptionEvents(
                            exchangeSubscription,
                            employeeModel,
                            exchangeService,
                            ref processedEWSTaskUniqueIDs,
                            ref orphanedOTLinkIDs);
 
                        //remove all OT PM calls to delete that are now deleted
                        var deletedOTCalls = orphanedOTLinkIDs
                            .Where(x => x.Contains("OTCall-"))
                            .Select(x => OMXUtility.GetOTIDFromLinkID(x))
                            .ToList();
                        // Orphaned link IDs containing "OTCall-" are turned into IDs with
                        // GetOTIDFromLinkID and matched on CallID; matches leave the delete list
                        // so SyncOTTasksToEWS does not handle them again.
                        unsyncedOTFromEWSCallModelsToDelete.RemoveAll(x => deletedOTCalls.Contains(x.CallID));
                        //remove all OT PM to dos to delete that are now deleted
                        var deletedOTToDos = orphanedOTLinkIDs
                            .Where(x => x.Contains("OTToDo-"))
                            .Select(x => OMXUtility.GetOTIDFromLinkID(x))
                            .ToList();
                        unsyncedOTFromEWSToDoModelsToDelete.RemoveAll(x => deletedOTToDos.Contains(x.ToDoID));
                        //remove all OT PM assignments to delete that are now deleted
                        var deletedOTAssignments = orphanedOTLinkIDs
                            .Where(x => x.Contains("OTProjectAssignment-"))
                            .Select(x => OMXUtility.GetOTIDFromLinkID(x))
                            .ToList();
                        // Assignments are matched on StatusID, not on a separate assignment ID,
                        // both here and in the processed filter below.
                        unsyncedOTFromEWSProjectAssignmentModelsToDelete.RemoveAll(x => deletedOTAssignments.Contains(x.StatusID));

                        //filter out OT PM call records that were processed
                        var processedOTCallIDs = syncedEWSTaskModels
                            .Where(x => x.OTLinkID.Contains("OTCall-") && processedEWSTaskUniqueIDs.Contains(x.UniqueID))
                            .Select(x => OMXUtility.GetOTIDFromLinkID(x.OTLinkID))
                            .ToList();
                        // Linked EWS tasks that the events already handled give up their OT IDs,
                        // and those OT records leave the pending lists passed to
                        // UpdateSyncedEWSTasks.
                        unsyncedOTFromEWSCallModels.RemoveAll(x => processedOTCallIDs.Contains(x.CallID));

                        //filter out OT PM to do records that were processed
                        var processedOTToDoIDs = syncedEWSTaskModels
                            .Where(x => x.OTLinkID.Contains("OTToDo-") && processedEWSTaskUniqueIDs.Contains(x.UniqueID))
                            .Select(x => OMXUtility.GetOTIDFromLinkID(x.OTLinkID))
                            .ToList();
                        unsyncedOTFromEWSToDoModels.RemoveAll(x => processedOTToDoIDs.Contains(x.ToDoID));

                        //filter out OT PM assignment records that were processed
                        var processedOTAssignmentIDs = syncedEWSTaskModels
                            .Where(x => x.OTLinkID.Contains("OTProjectAssignment-") && processedEWSTaskUniqueIDs.Contains(x.UniqueID))
                            .Select(x => OMXUtility.GetOTIDFromLinkID(x.OTLinkID))
                            .ToList();
                        unsyncedOTFromEWSProjectAssignmentModels.RemoveAll(x => processedOTAssignmentIDs.Contains(x.StatusID));

                        //filter out EWS tasks that were processed during the subscription event process
                        syncedEWSTaskModels.RemoveAll(x => processedEWSTaskUniqueIDs.Contains(x.UniqueID));
                        // Handled EWS tasks are removed from both EWS lists last, because the
                        // three filters above still needed them in the linked list.
                        unsyncedEWSTaskModels.RemoveAll(x => processedEWSTaskUniqueIDs.Contains(x.UniqueID));
                    }

                    //next, process existing synced tasks
                    if (syncedEWSTaskModels.Any())
                    {
                        _logger.Trace(string.Format("[OMX] [{0}] Updating synced EWS tasks with matching OT tasks.", _syncJobName));
                        // Gets only the linked EWS tasks and OT records that the event pass did
                        // not already handle, or all of them when events were skipped.
                        _exchangeTaskModule.UpdateSyncedEWSTasks(
                            exchangeService,
                            employeeModel,
                            syncedEWSTaskModels,
                            unsyncedOTFromEWSCallModels,
                            unsyncedOTFromEWSToDoModels,
                            unsyncedOTFromEWSProjectAssignmentModels);
                    }

                    //last, process any PM tasks that haven't been synced to Exchange yet
                    unsyncedEWSTaskModels.AddRange(syncedEWSTaskModels);
                    // The linked list was merged into the unlinked one just above, so
                    // SyncOTTasksToEWS sees every remaining EWS task together with the three OT
                    // delete lists.
                    _logger.Trace(string.Format("[OMX] [{0}] Syncing OT tasks to EWS and processing any orphans.", _syncJobName));
                    _exchangeTaskModule.SyncOTTasksToEWS(
                        exchangeService,
                        employeeModel,
                        unsyncedEWSTaskModels,
                        unsyncedOTFromEWSCallModelsToDelete,
                        unsyncedOTFromEWSToDoModelsToDelete,
                        unsyncedOTFromEWSProjectAssignmentModelsToDelete);

                    //save and dispose of the subscription
                    if (exchangeSubscription != null)
                    {
                        _logger.Trace(string.Format("[OMX] [{0}] Properly saving and disposing of the Exchange subscription.", _syncJobName));
                        // Events are read once more before the watermark is taken. The watermark
                        // is only stored on the model here; it is saved to the database by
                        // UpdateEmployee near the end of JobTask.
                        _exchangeTaskModule.GetTaskSubscriptionEvents(exchangeSubscription);
                        employeeModel.ExchangeTaskSyncWatermark = exchangeSubscription.Watermark;
                        exchangeSubscription.Unsubscribe();
                    }
				}
                catch (Exception ex)
                {
                    //dispose of the old subscription
                    if (exchangeSubscription != null)
                    {
                        // On failure the subscription is released without taking its watermark, so
                        // the saved watermark stays as it was before this run.
                        exchangeSubscription.Unsubscribe();
                    }
                    // Rethrown so the job faults and OnFaulted schedules the next run.
                    throw ex;
                }

                //get the lists of tasks to refresh on the client
                taskIDsToRefresh = _exchangeTaskModule.GetTaskIDsToUpdate(employeeModel);
            }
            else
            {
                _logger.Trace(string.Format("[OMX] [{0}] The job is no longer enabled. Stopping the job.", _syncJobName));
                // Stop cancels the job from inside its own work. This run still goes on to stamp
                // the sync date and send a refresh message with an empty dictionary.
                Stop();
            }

            //update the sync date
            employeeModel.ExchangeTaskLastSyncDate = DateTime.Now;
            // Saves the last sync date and, on the sync path, the new watermark set above.
            _employeeService.UpdateEmployee(employeeModel);

            // The refresh message is queued on a background task that is not awaited, so JobTask
            // finishes without waiting for delivery.
            Task.Run(() =>
            {
                var refreshTasksMessage = new TransportMessage<RefreshOTTasksMessage>()
                {
                    Message = new RefreshOTTasksMessage()
                    {
                        tasksToRefresh = taskIDsToRefresh
                    },
                    To = TransportClientType.Desktop,
                    RespondBackTo = Guid.Empty
                };
                _transportListener.EnqueueMessage(refreshTasksMessage);
            });

            // The running flag is cleared here on normal exit and again in OnAnyResult, which also
            // covers runs that threw.
            _runtimeTimer.Stop();
            IsJobCurrentlyRunning = false;
            _logger.Trace(string.Format("[OMX] [{0}] Task sync job finished. Elapsed Runtime [{1}]", _syncJobName, _runtimeTimer.Elapsed));

            return;
        }
    }
}
