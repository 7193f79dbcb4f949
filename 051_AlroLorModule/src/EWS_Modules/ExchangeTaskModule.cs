using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using Common.Logging;
using Microsoft.Exchange.WebServices.Data;
using AlroLor.Module.Data_Classes;
using AlroLor.Module.Models;
using AlroLor.Module.Services;
using OMXUtility = AlroLor.Module.OMXUtility;
using TaskType = AlneBex.ServiceModel.Transport.OMX.Data_Classes.TaskType;

namespace AlroLor.Module.EWS_Modules
{
    /// <summary>
    /// Implements IExchangeTaskModule. The public methods are steps whose order the caller sets;
    /// the private ones do the per-item work and share the two services and the task cache held in
    /// the fields below.
    /// </summary>
    public class ExchangeTaskModule : IExchangeTaskModule
    {
        #region Private Fields

        private ILog _logger;
        private ITaskService _taskService;
        /// <summary>
        /// Reads and writes Exchange tasks and subscriptions through the ExchangeService passed to
        /// each method.
        /// </summary>
        private IEWSService _ewsService;
        private List<TaskData> taskCache;
        
        #endregion

        /// <summary>
        /// The logger is keyed to the runtime type, so a subclass would log under its own name.
        /// </summary>
        public ExchangeTaskModule(ILoggerFactoryAdapter loggerFactory, ITaskService taskService, IEWSService ewsService)
        {
            _logger = loggerFactory.GetLogger(GetType());
            _taskService = taskService;
            _ewsService = ewsService;
        }

        /// <summary>
        /// Loads the Exchange tasks and the OT tasks for one employee and sorts each side into
        /// linked and unlinked lists through the ref parameters. An Exchange task counts as synced
        /// when its OTLinkID is not blank. An OT item counts as synced when its ID was extracted
        /// from one of those link IDs. For a task type the employee did not select, while some
        /// other type is selected, the matching OT ref lists keep whatever the caller passed in.
        /// </summary>
        public void GetSyncedAndUnsyncedTasks(ExchangeService exchangeService, EmployeeModel employee, ref List<EWSTaskModel> syncedEWSTasks, ref List<EWSTaskModel> orphanEWSTasks, ref List<CallModel> syncedCalls, ref List<CallModel> unsyncedCalls, ref List<ToDoModel> syncedToDos, ref List<ToDoModel> unsyncedToDos, ref List<ProjectAssignmentModel> syncedProjectAssignemnts, ref List<ProjectAssignmentModel> unsyncedProjectAssignments)
        {
            _logger.Trace(string.Format("[Task Module] Getting EWS Tasks with start date filter with start date: {0}.", employee.ExchangeSyncTasksFromDate));

            // Only Exchange tasks starting on or after ExchangeSyncTasksFromDate are fetched.
            // GetAllNecessaryOTTasks applies the same lower bound to OT dates, so both sides cover
            // the same window.
            SearchFilter filter = new SearchFilter.IsGreaterThanOrEqualTo(TaskSchema.StartDate, employee.ExchangeSyncTasksFromDate);
            List<EWSTaskModel> ewsTasks = _ewsService.GetEWSTasks(exchangeService, new FolderId(employee.ExchangeTaskFolderToSync), filter);

            // Each removal below narrows the Exchange list before it is split, so a removed task
            // is neither matched to OT nor treated as an orphan later.
            if (!employee.ExchangeSyncCompletedTasks)
            {
                _logger.Trace("[Task Module] Removing completed EWS Tasks.");
                ewsTasks.RemoveAll(x => x.Status == TaskStatus.Completed);
            }
            
            if (!employee.ExchangeTaskSyncCalls)
            {
                _logger.Trace("[Task Module] Removing EWS call Tasks.");
                ewsTasks.RemoveAll(x => x.Subject.Relax(false).StartsWith("call:"));
            }

            if (!employee.ExchangeTaskSyncToDos)
            {
                _logger.Trace("[Task Module] Removing EWS todo Tasks.");
                ewsTasks.RemoveAll(x => x.Subject.Relax(false).StartsWith("todo:"));
            }

            if (!employee.ExchangeTaskSyncAssignments)
            {
                _logger.Trace("[Task Module] Removing EWS project assignment Tasks.");
                ewsTasks.RemoveAll(x => x.Subject.Relax(false).StartsWith("assign:"));
            }

            // The two lists partition ewsTasks. A link ID made only of whitespace counts as blank,
            // so such a task lands among the orphans.
            syncedEWSTasks = ewsTasks.Where(x => !string.IsNullOrWhiteSpace(x.OTLinkID)).ToList();
            orphanEWSTasks = ewsTasks.Where(x => string.IsNullOrWhiteSpace(x.OTLinkID)).ToList();

            _logger.Trace("[Task Module] Gettings synced OT IDs from EWS tasks.");
            // Link IDs are told apart by substring, and GetOTIDFromLinkID pulls the OT ID out of
            // each one. Project assignments are matched on StatusID, both here and in every later
            // lookup in this class.
            List<int> syncedCallIDs = syncedEWSTasks.Where(x => x.OTLinkID.Contains("OTCall-")).Select(x => OMXUtility.GetOTIDFromLinkID(x.OTLinkID)).ToList();
            List<int> syncedToDoIDs = syncedEWSTasks.Where(x => x.OTLinkID.Contains("OTToDo-")).Select(x => OMXUtility.GetOTIDFromLinkID(x.OTLinkID)).ToList();
            List<int> syncedAssignmentIDs = syncedEWSTasks.Where(x => x.OTLinkID.Contains("OTProjectAssignment-")).Select(x => OMXUtility.GetOTIDFromLinkID(x.OTLinkID)).ToList();

            _logger.Trace("[Task Module] Gettings all OT tasks.");
            List<CallModel> allCalls = new List<CallModel>();
            List<ToDoModel> allToDos = new List<ToDoModel>();
            List<ProjectAssignmentModel> allAssignments = new List<ProjectAssignmentModel>();
            // Fetches the OT side with the same date and completion filters as the Exchange query,
            // plus the employee's project assignment description filter.
            GetAllNecessaryOTTasks(employee, ref allCalls, ref allToDos, ref allAssignments);

            _logger.Trace("[Task Module] Checking which OT task types to sync.");
            // When every type or no type is selected, all three OT lists are split. Otherwise only
            // the selected types are split, and the output lists of the unselected types are not
            // assigned at all.
            if (GetAllOTTaks(employee))
            {
                _logger.Trace("[Task Module] Not filtering out any tasks.");
                // An OT call is synced when its CallID appears anywhere in syncedCallIDs. It lands
                // in the synced list once, even if several Exchange tasks carry its ID.
                syncedCalls = allCalls.Where(x => syncedCallIDs.Contains(x.CallID)).ToList();
                unsyncedCalls = allCalls.Where(x => !syncedCallIDs.Contains(x.CallID)).ToList();

                syncedToDos = allToDos.Where(x => syncedToDoIDs.Contains(x.ToDoID)).ToList();
                unsyncedToDos = allToDos.Where(x => !syncedToDoIDs.Contains(x.ToDoID)).ToList();

                syncedProjectAssignemnts = allAssignments.Where(x => syncedAssignmentIDs.Contains(x.StatusID)).ToList();
                unsyncedProjectAssignments = allAssignments.Where(x => !syncedAssignmentIDs.Contains(x.StatusID)).ToList();
            }
            else
            {
                if (employee.ExchangeTaskSyncCalls)
                {
                    _logger.Trace("[Task Module] Removing OT calls.");
                    syncedCalls = allCalls.Where(x => syncedCallIDs.Contains(x.CallID)).ToList();
                    unsyncedCalls = allCalls.Where(x => !syncedCallIDs.Contains(x.CallID)).ToList();
                }

                if (employee.ExchangeTaskSyncToDos)
                {
                    _logger.Trace("[Task Module] Removing OT todos.");
                    syncedToDos = allToDos.Where(x => syncedToDoIDs.Contains(x.ToDoID)).ToList();
                    unsyncedToDos = allToDos.Where(x => !syncedToDoIDs.Contains(x.ToDoID)).ToList();
                }

                if (employee.ExchangeTaskSyncAssignments)
                {
                    _logger.Trace("[Task Module] Removing OT project assignments.");
                    syncedProjectAssignemnts = allAssignments.Where(x => syncedAssignmentIDs.Contains(x.StatusID)).ToList();
                    unsyncedProjectAssignments = allAssignments.Where(x => !syncedAssignmentIDs.Contains(x.StatusID)).ToList();
                }
            }
        }

        /// <summary>
        /// Opens a pull subscription on the employee's task folder, resuming from the stored
        /// watermark. If that attempt throws, the watermark is cleared on the employee object, a
        /// catch-up import runs for everything changed since ExchangeTaskLastSyncDate, and a fresh
        /// subscription with an empty watermark is created. The returned subscription is the one
        /// ProcessTaskSubscriptionEvents polls afterwards.
        /// </summary>
        public PullSubscription CreateTaskSyncPullSubscription(ExchangeService exchangeService, EmployeeModel employee, EventType[] eventTypes, ref List<string> processedEWSTaskUniqueIDs, ref List<string> deletedIDs)
        {
            _logger.Trace("[Task Module] Creating pull subscription for desired task folder.");
            string ewsTasksFolderIdToSync = employee.ExchangeTaskFolderToSync;
            PullSubscription t_EWSSubscription = null;

            try
            {
                t_EWSSubscription = _ewsService.CreatePullSubscription(exchangeService, new List<FolderId> { ewsTasksFolderIdToSync }, employee.ExchangeTaskSyncWatermark, eventTypes);
            }
            catch (Exception ex)
            {
                // The empty watermark is written to the employee model the caller holds, so
                // anything reading it afterwards sees the reset.
                employee.ExchangeTaskSyncWatermark = string.Empty;
                _logger.Debug($"[OMX] [Task Module] Failed to create pull subscription with current watermark for employee with id = {employee.EmployeeID}. Watermark has been reset. Getting appointments since {employee.ExchangeTaskLastSyncDate}.", ex);
                // The catch-up import runs before the new subscription exists. It adds to the same
                // ref lists the caller passed in, with the Exchange IDs it updated and the OT link
                // IDs it deleted.
                ImportTasksSinceLastSync(employee, exchangeService, ref processedEWSTaskUniqueIDs, ref deletedIDs);
            }

            // Null here means the first attempt threw. This second attempt sits outside the try,
            // so if it also fails, the exception reaches the caller.
            if (t_EWSSubscription == null)
            {
                _logger.Trace("[Task Module] Watermark is corrupted. Creating new pull subscription.");
                t_EWSSubscription = _ewsService.CreatePullSubscription(exchangeService, new List<FolderId> { ewsTasksFolderIdToSync }, string.Empty, eventTypes);
            }

            return t_EWSSubscription;
        }

        /// <summary>
        /// Polls the subscription once and processes any events that come back. With no events, the
        /// ref lists stay as they were.
        /// </summary>
        public void ProcessTaskSubscriptionEvents(PullSubscription taskSyncSubscription, EmployeeModel employee, ExchangeService exchangeService, ref List<string> processedEWSTaskUniqueIDs, ref List<string> deletedIDs)
        {
            List<ItemEvent> taskItemEvents = GetTaskSubscriptionEvents(taskSyncSubscription);

            if (taskItemEvents.Any())
            {
                _logger.Trace("[Task Module] Events found. Will start importing changes from Exchange.");

                ProcessTaskEvents(taskItemEvents, employee, exchangeService, ref processedEWSTaskUniqueIDs, ref deletedIDs);
            }
        }

        public List<ItemEvent> GetTaskSubscriptionEvents(PullSubscription taskSyncSubscription)
        {
            _logger.Trace("[Task Module] Getting events from Exchange.");

            return _ewsService.GetSubscriptionEvents(taskSyncSubscription);
        }

        public void SyncOTTasksToEWS(ExchangeService exchangeService, EmployeeModel employee, List<EWSTaskModel> orphanEWSTasks,
                                        List<CallModel> unsyncedCalls, List<ToDoModel> unsyncedToDos, List<ProjectAssignmentModel> unsyncedProjectAssignments)
        {
            _logger.Trace("[Task Module] Syncing calls to Exchange");
            syncCallsToEWS(exchangeService, employee, unsyncedCalls, orphanEWSTasks);

            _logger.Trace("[Task Module] Syncing todos to Exchange");
            syncToDosToEWS(exchangeService, employee, unsyncedToDos, orphanEWSTasks);

            _logger.Trace("[Task Module] Syncing project assignments to Exchange");
            syncProjectAssignmentsToEWS(exchangeService, employee, unsyncedProjectAssignments, orphanEWSTasks);

            // Skipped when every orphan was paired, which also skips the orphan summary log.
            if (orphanEWSTasks.Any())
            {
                _logger.Trace("[Task Module] Orphans found. Processing EWS orphans.");
                ProcessEWSOrphans(exchangeService, employee, orphanEWSTasks);
            }
        }

        /// <summary>
        /// Refreshes Exchange tasks that are already linked to OT. Each helper removes the Exchange
        /// tasks it matches from unprocessedSyncedEWSTasks. After the call, the caller's list
        /// therefore holds only the linked Exchange tasks that none of the passed OT items matched.
        /// </summary>
        public void UpdateSyncedEWSTasks(ExchangeService exchangeService, EmployeeModel employee, List<EWSTaskModel> unprocessedSyncedEWSTasks, List<CallModel> syncedCalls, List<ToDoModel> syncedToDos, List<ProjectAssignmentModel> syncedProjectAssignments)
        {
            _logger.Trace("[Task Module] Updating EWS Tasks with matching OT calls");
            UpdateSyncedCalls(exchangeService, employee, syncedCalls, unprocessedSyncedEWSTasks);

            _logger.Trace("[Task Module] Updating EWS Tasks with matching OT todos");
            UpdateSyncedToDos(exchangeService, employee, syncedToDos, unprocessedSyncedEWSTasks);

            _logger.Trace("[Task Module] Updating EWS Tasks with matching OT project assignments");
            UpdateSyncedProjectAssignments(exchangeService, employee, syncedProjectAssignments, unprocessedSyncedEWSTasks);
        }

        /// <summary>
        /// Collects the OT IDs of every task type the employee syncs, keyed by TaskType, using the
        /// same selection rule as GetSyncedAndUnsyncedTasks. Unselected types get no key at all, so
        /// a reader has to check with ContainsKey or TryGetValue before indexing.
        /// </summary>
        public Dictionary<TaskType, List<int>> GetTaskIDsToUpdate(EmployeeModel employee)
        {
            _logger.Trace("[Task Module] Getting all OT tasks to get IDs in order to refresh OT after sync completion.");
            
            Dictionary<TaskType, List<int>> taskIDs = new Dictionary<TaskType, List<int>>();
            List<CallModel> allCalls = new List<CallModel>();
            List<ToDoModel> allToDos = new List<ToDoModel>();
            List<ProjectAssignmentModel> allAssignments = new List<ProjectAssignmentModel>();

            GetAllNecessaryOTTasks(employee, ref allCalls, ref allToDos, ref allAssignments);

            _logger.Trace("[Task Module] Checking which OT task types were chosen to sync.");
            if (GetAllOTTaks(employee))
            {
                _logger.Trace("[Task Module] All task types were chosen.");
                taskIDs.Add(TaskType.Calls, allCalls.Select(x => x.CallID).ToList());
                taskIDs.Add(TaskType.ToDos, allToDos.Select(x => x.ToDoID).ToList());
                taskIDs.Add(TaskType.ProjectAssignments, allAssignments.Select(x => x.StatusID).ToList());
                // Project IDs are derived from the assignments and deduplicated. For example,
                // assignments with ProjectIDs 4, 4 and 9 give the list [4, 9].
                taskIDs.Add(TaskType.Projects, allAssignments.Select(x => x.ProjectID).Distinct().ToList());
            }
            else
            {
                if (employee.ExchangeTaskSyncCalls)
                {
                    _logger.Trace("[Task Module] Call tasks were chosen.");
                    taskIDs.Add(TaskType.Calls, allCalls.Select(x => x.CallID).ToList());
                }

                if (employee.ExchangeTaskSyncToDos)
                {
                    _logger.Trace("[Task Module] Todo tasks were chosen.");
                    taskIDs.Add(TaskType.ToDos, allToDos.Select(x => x.ToDoID).ToList());
                }

                if (employee.ExchangeTaskSyncAssignments)
                {
                    _logger.Trace("[Task Module] Project assignment tasks were chosen.");
                    taskIDs.Add(TaskType.ProjectAssignments, allAssignments.Select(x => x.StatusID).ToList());
                    taskIDs.Add(TaskType.Projects, allAssignments.Select(x => x.ProjectID).Distinct().ToList());
                }
            }

            return taskIDs;
        }

        #region Private Methods

        /// <summary>
        /// Replays subscription events into OT. Only events newer than ExchangeTaskLastSyncDate are
        /// acted on, and event types other than Created, Modified and Moved are ignored. A failure
        /// on one event is logged and counted, and the loop moves on to the next event.
        /// </summary>
        private void ProcessTaskEvents(List<ItemEvent> eventItems, EmployeeModel employee, ExchangeService exchangeService, ref List<string> processedEWSTaskUniqueIDs, ref List<string> deletedIDs)
        {
            int failedTaskImports = 0;
            var outlookFolderIdToSync = employee.ExchangeTaskFolderToSync;

            foreach (ItemEvent eventItem in eventItems)
            {
                // The comparison is strictly greater, so an event stamped exactly at the last sync
                // time is skipped.
                if (eventItem.TimeStamp > employee.ExchangeTaskLastSyncDate)
                {
                    try
                    {
                        switch (eventItem.EventType)
                        {
                            case EventType.Created:
                                _logger.Trace("[Task Module] Created event detected. About to add EWS task to OT.");
                                AddTaskToOT(eventItem.ItemId.UniqueId, exchangeService, employee, ref processedEWSTaskUniqueIDs);
                                break;

                            case EventType.Modified:
                                _logger.Trace("[Task Module] Modified event detected. About to update linked OT task.");
                                UpdateOTTask(eventItem.ItemId.UniqueId, eventItem.TimeStamp, exchangeService, employee, ref processedEWSTaskUniqueIDs);
                                break;

                            // A move is judged by which side of the synced folder it touched. A
                            // move into the folder counts as an add and a move out of it counts as
                            // a delete, each only if the matching employee option is on. A move
                            // between two other folders matches neither branch and does nothing.
                            case EventType.Moved:
                                _logger.Trace("[Task Module] Moved event detected.");

                                //Moved into desired folder so we add the task.
                                if (employee.ExchangeAddTasks && eventItem.ParentFolderId.UniqueId.Equals(outlookFolderIdToSync))
                                {
                                    _logger.Trace("[Task Module] Created event detected. About to add EWS task to OT.");
                                    AddTaskToOT(eventItem.ItemId.UniqueId, exchangeService, employee, ref processedEWSTaskUniqueIDs);
                                }
                                //Moved out of desired folder so we delete it form OT.
                                else if (employee.ExchangeDeleteTasks && eventItem.OldParentFolderId.UniqueId.Equals(outlookFolderIdToSync))
                                {
                                    // The item ID after the move is passed on, so DeleteOTTask
                                    // reads the task from its new location to learn its link ID.
                                    _logger.Trace("[Task Module] Deleted event detected. About to remove linked OT task.");
                                    DeleteOTTask(eventItem.ItemId.UniqueId, eventItem.TimeStamp, exchangeService, ref deletedIDs);
                                }
                                break;
                        }
                    }
                    catch (Exception ex)
                    {
                        // For a move out of the synced folder, the log names the old item ID
                        // instead of the current one.
                        bool isEventMovedEwsDeletion = eventItem.EventType.Equals(EventType.Moved) && eventItem.OldParentFolderId.UniqueId.Equals(outlookFolderIdToSync);

                        //In this event the old item Id references an item that has been deleted from exchange, in which we cannot get
                        _logger.Debug($"[OMX] [Task Module] Failed to process Exchange Task with unique id = {(isEventMovedEwsDeletion ? eventItem.OldItemId.UniqueId : eventItem.ItemId.UniqueId)}", ex);
                        failedTaskImports++;
                    }
                }
            }

            // The lists are passed by ref and may already hold entries, for example from the
            // catch-up import in CreateTaskSyncPullSubscription. This total therefore counts
            // everything in them, not just this batch of events.
            int totalProcessedTaskEvents = processedEWSTaskUniqueIDs.Count() + deletedIDs.Count();
            _logger.Trace($"[OMX] [Task Module] Processed {totalProcessedTaskEvents.ToString()} Exchange task(s). Failed to process {failedTaskImports.ToString()} Exchange task(s)");
        }

        /// <summary>
        /// Catch-up used when the subscription watermark cannot be used. It first pulls tasks from
        /// the synced folder that were modified since the last sync date and applies them to OT as
        /// updates or adds. It then searches Deleted Items for tasks modified since that date and
        /// deletes their OT counterparts. Each half runs only if the matching employee option is
        /// on, and a failure in one half does not stop the other.
        /// </summary>
        private void ImportTasksSinceLastSync(EmployeeModel employee, ExchangeService exchangeService, ref List<string> processedEWSTaskUniqueIDs, ref List<string> deletedIDs)
        {
            // nullDate marks an employee with no recorded task sync, so there is no date to catch
            // up from.
            if (employee.ExchangeTaskLastSyncDate == OMXUtility.nullDate)
            {
                _logger.Trace("[OMX] [Task Module] Last successful task sync date is null. Nothing to catch up on.");
                return;
            }

            int totalProcessedCount = 0;
            int failedProcessCount = 0;

            // Either option enables this half; the per-task branches below then check each option
            // separately.
            if (employee.ExchangeAddTasks || employee.ExchangeUpdateTasks) //Only if at least one was checked
            {
                _logger.Trace("[OMX] [Task Module] Getting all tasks from Exchange whose last modified time is greater than the last successful sync date.");

                try
                {
                    DateTime syncDate = employee.ExchangeSyncTasksFromDate > employee.ExchangeTaskLastSyncDate ? employee.ExchangeSyncTasksFromDate : employee.ExchangeTaskLastSyncDate;
                    // Both conditions must hold: the task starts on or after
                    // ExchangeSyncTasksFromDate and was last modified on or after
                    // ExchangeTaskLastSyncDate.
                    SearchFilter filter = new SearchFilter.SearchFilterCollection(LogicalOperator.And,
                        new SearchFilter.IsGreaterThanOrEqualTo(TaskSchema.StartDate, employee.ExchangeSyncTasksFromDate),
                        new SearchFilter.IsGreaterThanOrEqualTo(ItemSchema.LastModifiedTime, employee.ExchangeTaskLastSyncDate));
                    List<EWSTaskModel> ewsTasks = _ewsService.GetEWSTasks(exchangeService, employee.ExchangeTaskFolderToSync, filter);
                    totalProcessedCount += ewsTasks.Count();

                    foreach (EWSTaskModel ewsTask in ewsTasks)
                    {
                        try
                        {
                            _logger.Trace("[Task Module] Trying to match EWS task with a OT task.");
                            // A link ID with none of the three known prefixes gives null here.
                            // Such a task is treated as new and is added when ExchangeAddTasks is
                            // on.
                            object otTask = FindOTTaskMatchWithExternalID(ewsTask.OTLinkID);

                            // Known tasks are updated only when ExchangeUpdateTasks is on, and
                            // UpdateOTTask still compares dates, so the OT record may stay
                            // unchanged. Any other combination, such as a known task with updates
                            // turned off, does nothing.
                            if (otTask != null && employee.ExchangeUpdateTasks)
                            {
                                _logger.Trace("[Task Module] Match Found. Updating matching OT task.");

                                UpdateOTTask(ewsTask.UniqueID, ewsTask.LastModifiedTime, exchangeService, employee, ref processedEWSTaskUniqueIDs);
                            }
                            else if (otTask == null && employee.ExchangeAddTasks)
                            {
                                _logger.Trace("[Task Module] No match Found. Adding task to OT.");

                                AddTaskToOT(ewsTask.UniqueID, exchangeService, employee, ref processedEWSTaskUniqueIDs);
                            }
                        }
                        catch (Exception ex)
                        {
                            _logger.Debug($"[Task Module] Failed to import EWS task with ID: {ewsTask.UniqueID} to OT.", ex);
                        }
                    }
                }
                catch (Exception ex)
                {
                    _logger.Debug("[OMX] [Task Module] Failed to get task items since last sync.", ex);
                }
            }

            // Deletions are found by looking in Deleted Items, not in the synced folder, so only
            // deleted tasks still present there are seen. The LastModifiedTime filter limits the
            // search to items touched since the last sync.
            if (employee.ExchangeDeleteTasks)
            {
                _logger.Trace("[OMX] [Task Module] Getting all deleted task from Exchange whose last modified time is greater than the last successful sync date.");

                try
                {
                    SearchFilter filter = new SearchFilter.IsGreaterThanOrEqualTo(ItemSchema.LastModifiedTime, employee.ExchangeTaskLastSyncDate);
                    // Every task in Deleted Items modified since the last sync is passed on,
                    // whichever folder it was deleted from. DeleteOTTask skips those without a
                    // known OT link prefix.
                    List<EWSTaskModel> ewsDeletedTasks = _ewsService.GetEWSTasks(exchangeService, WellKnownFolderName.DeletedItems, filter);
                    totalProcessedCount += ewsDeletedTasks.Count();

                    foreach (EWSTaskModel ewsTask in ewsDeletedTasks)
                    {
                        try
                        {
                            _logger.Trace("[Task Module] Trying to delete matching OT task.");

                            DeleteOTTask(ewsTask.UniqueID, ewsTask.LastModifiedTime, exchangeService, ref deletedIDs);
                        }
                        catch (Exception ex)
                        {
                            _logger.Debug($"[Task Module] Failed to delete matching OT task for EWS task with ID: {ewsTask.UniqueID}.", ex);
                        }
                    }
                }
                catch (Exception ex)
                {
                    _logger.Debug("[OMX] [Task Module] Failed to get deleted task items since last sync.", ex);
                    // Only a failure of this Deleted Items query is counted. Failures on single
                    // tasks in either half are logged without being counted, and
                    // totalProcessedCount includes every fetched task, whether or not it was
                    // processed.
                    failedProcessCount++;
                }
            }

            _logger.Trace($"[OMX] [Task Module] Import tasks since last sync completed. Failed to process {failedProcessCount.ToString()} Exchange task(s) out of {totalProcessedCount.ToString()} Exchange task(s)");
        }

        /// <summary>
        /// Fills the three ref lists from OT using the employee's date window and options. The
        /// lists passed in are replaced, not appended to.
        /// </summary>
        private void GetAllNecessaryOTTasks(EmployeeModel employee, ref List<CallModel> allCalls, ref List<ToDoModel> allToDos, ref List<ProjectAssignmentModel> allAssignments)
        {
            DateTime syncTasksFromDate = employee.ExchangeSyncTasksFromDate;
            bool syncCompleted = employee.ExchangeSyncCompletedTasks;
            List<int> projectAssignmentTypesToSync = employee.ExchangeTaskProjectAssignmentsToSync;
            
            _logger.Trace($"[Task Module] Getting OT tasks from date: {syncTasksFromDate} and {(syncCompleted ? "will" : "will not")} get completed tasks.");
            allCalls = _taskService.GetCalls(x => x.CallDate >= syncTasksFromDate && (syncCompleted || !x.Completed));
            allToDos = _taskService.GetToDos(x => x.ToDoDate >= syncTasksFromDate && (syncCompleted || !x.Completed));
            // An empty ExchangeTaskProjectAssignmentsToSync keeps every description type. With [3,
            // 7], an assignment with DescriptionID 7 is kept and one with DescriptionID 5 is
            // dropped.
            allAssignments = _taskService.GetProjectAssignments(x => x.BeginDate >= syncTasksFromDate && (syncCompleted || !x.Completed) && (!projectAssignmentTypesToSync.Any() || projectAssignmentTypesToSync.Contains((int)x.DescriptionID)));
        }

        private bool GetAllOTTaks(EmployeeModel employee)
        {
            bool callsSelected = employee.ExchangeTaskSyncCalls;
            bool todosSelected = employee.ExchangeTaskSyncToDos;
            bool assignmentsSelected = employee.ExchangeTaskSyncAssignments;
            
            if ((!callsSelected && !todosSelected && !assignmentsSelected) ||
                (callsSelected && todosSelected && assignmentsSelected))
            {
                _logger.Trace("[Task Module] The employee's settings are set to get all task types.");
                return true;
            }

            _logger.Trace("[Task Module] The employee's settings are not set to get all task types.");
            return false;
        }

        /// <summary>
        /// For each unlinked OT call, a new Exchange task is created when no orphan Exchange task
        /// matches. When one matches, the newer side wins by modification date. The matched orphan
        /// is removed from orphanEWSTasks whichever branch runs, so ProcessEWSOrphans neither
        /// deletes nor imports it and no later OT item can pair with it. A failure for one call is
        /// logged and the loop continues.
        /// </summary>
        private void syncCallsToEWS(ExchangeService exchangeService, EmployeeModel employee, List<CallModel> unsyncedCalls, List<EWSTaskModel> orphanEWSTasks)
        {
            foreach (CallModel call in unsyncedCalls)
            {
                try
                {
                    _logger.Trace($"[Task Module] Trying to find a matching EWS call for the OT call with ID: {call.CallID}.");
                    EWSTaskModel ewsCall = FindEWSCallMatch(call, orphanEWSTasks, employee);

                    if (ewsCall == null)
                    {
                        _logger.Trace("[Task Module] No matching EWS call found. Syncing over OT call to Exchange.");
                        _ewsService.CreateNewEWSTask(exchangeService, employee, call, OMXUtility.TaskType.Call);
                    }
                    else
                    {
                        _logger.Trace("[Task Module] Call match found. Checking modified dates.");
                        // When IsDate1Greater finds the OT date greater, OT values overwrite the
                        // Exchange task. Otherwise, if ExchangeUpdateTasks is on, the pair is
                        // linked and OT takes the Exchange values. With updates off and OT not
                        // newer, neither side changes, but the pair still leaves the orphan list.
                        bool otModifiedDateIsGreater = call.ModifiedDate.IsDate1Greater(ewsCall.LastModifiedTime);

                        if (otModifiedDateIsGreater)
                        {
                            _logger.Trace("[Task Module] OT has latest changes. Updating EWS Task.");
                            _ewsService.UpdateEWSTask(exchangeService, employee, ewsCall.UniqueID, call, OMXUtility.TaskType.Call);
                        }
                        else if (employee.ExchangeUpdateTasks && !otModifiedDateIsGreater)
                        {
                            _logger.Trace("[Task Module] Exchange has latest changes. Updating OT call.");
                            // The link is made before the OT update. The link ID is set on the
                            // model and written to the Exchange item, so UpdateCall receives an
                            // Exchange model that already carries it.
                            ewsCall.OTLinkID = call.OTLinkID;
                            _ewsService.SetEWSTaskOTLinkID(exchangeService, ewsCall.UniqueID, call.OTLinkID);
                            _taskService.UpdateCall(ewsCall);

                            // The call is read back after the update and written to Exchange, so
                            // the Exchange task ends up with the values OT stored.
                            CallModel otCall = _taskService.GetCall(x => x.CallID == call.CallID);
                            _ewsService.UpdateEWSTask(exchangeService, employee, ewsCall.UniqueID, otCall, OMXUtility.TaskType.Call);
                        }
                        
                        orphanEWSTasks.Remove(ewsCall);
                    }
                }
                catch (Exception ex)
                {
                    _logger.Debug($"[Task Module] Failed to sync OT call with ID: {call.CallID} to Exchange.", ex);
                }
            }
        }

        private void syncToDosToEWS(ExchangeService exchangeService, EmployeeModel employee, List<ToDoModel> unsyncedToDos, List<EWSTaskModel> orphanEWSTasks)
        {
            foreach (ToDoModel todo in unsyncedToDos)
            {
                try
                {
                    _logger.Trace($"[Task Module] Trying to find a matching EWS todo for the OT todo with ID: {todo.ToDoID}.");
                    EWSTaskModel ewsToDo = FindEWSToDoMatch(todo, orphanEWSTasks, employee);

                    if (ewsToDo == null)
                    {
                        _logger.Trace("[Task Module] No matching EWS todo found. Syncing over OT todo to Exchange.");
                        _ewsService.CreateNewEWSTask(exchangeService, employee, todo, OMXUtility.TaskType.ToDo);
                    }
                    else
                    {
                        _logger.Trace("[Task Module] Todo match found. Checking modified dates.");
                        bool otModifiedDateIsGreater = todo.ModifiedDate.IsDate1Greater(ewsToDo.LastModifiedTime);

                        if (otModifiedDateIsGreater)
                        {
                            _logger.Trace("[Task Module] OT has latest changes. Updating EWS Task.");
                            _ewsService.UpdateEWSTask(exchangeService, employee, ewsToDo.UniqueID, todo, OMXUtility.TaskType.ToDo);
                        }
                        else if (employee.ExchangeUpdateTasks && !otModifiedDateIsGreater)
                        {
                            _logger.Trace("[Task Module] Exchange has latest changes. Updating OT todo.");
                            ewsToDo.OTLinkID = todo.OTLinkID;
                            _ewsService.SetEWSTaskOTLinkID(exchangeService, ewsToDo.UniqueID, todo.OTLinkID);
                            _taskService.UpdateToDo(ewsToDo);

                            ToDoModel otToDo = _taskService.GetToDo(x => x.ToDoID == todo.ToDoID);
                            _ewsService.UpdateEWSTask(exchangeService, employee, ewsToDo.UniqueID, otToDo, OMXUtility.TaskType.ToDo);
                        }
                        
                        orphanEWSTasks.Remove(ewsToDo);
                    }
                }
                catch (Exception ex)
                {
                    _logger.Debug($"[Task Module] Failed to sync OT todo with ID: {todo.ToDoID} to Exchange.", ex);
                }
            }
        }

        /// <summary>
        /// Same flow as syncCallsToEWS, applied to project assignments, with OT records identified
        /// by StatusID.
        /// </summary>
        private void syncProjectAssignmentsToEWS(ExchangeService exchangeService, EmployeeModel employee, List<ProjectAssignmentModel> unsyncedProjectAssignments, List<EWSTaskModel> orphanEWSTasks)
        {
            foreach (ProjectAssignmentModel assignment in unsyncedProjectAssignments)
            {
                try
                {
                    _logger.Trace($"[Task Module] Trying to find a matching EWS assignment for the OT assignment with ID: {assignment.StatusID}.");
                    EWSTaskModel ewsProjectAssignment = FindEWSProjectAssignmentMatch(assignment, orphanEWSTasks, employee);

                    if (ewsProjectAssignment == null)
                    {
                        _logger.Trace("[Task Module] No matching EWS project assignment found. Syncing over OT assignment to Exchange.");
                        _ewsService.CreateNewEWSTask(exchangeService, employee, assignment, OMXUtility.TaskType.ProjectAssignment);
                    }
                    else
                    {
                        _logger.Trace("[Task Module] Project assignment match found. Checking modified dates.");
                        // OT's date is ModifiedDate when it is set, otherwise CreatedDate. If both
                        // are null, .Value throws, and the catch below logs this assignment and
                        // moves on.
                        bool otModifiedDateIsGreater = (assignment.ModifiedDate.HasValue ? assignment.ModifiedDate.Value : assignment.CreatedDate.Value).IsDate1Greater(ewsProjectAssignment.LastModifiedTime);

                        if (otModifiedDateIsGreater)
                        {
                            _logger.Trace("[Task Module] OT has latest changes. Updating EWS Task.");
                            _ewsService.UpdateEWSTask(exchangeService, employee, ewsProjectAssignment.UniqueID, assignment, OMXUtility.TaskType.ProjectAssignment);
                        }
                        else if (employee.ExchangeUpdateTasks && !otModifiedDateIsGreater)
                        {
                            _logger.Trace("[Task Module] Exchange has latest changes. Updating OT project assignment.");
                            ewsProjectAssignment.OTLinkID = assignment.OTLinkID;
                            _ewsService.SetEWSTaskOTLinkID(exchangeService, ewsProjectAssignment.UniqueID, assignment.OTLinkID);
                            _taskService.UpdateProjectAssignment(ewsProjectAssignment);

                            ProjectAssignmentModel otAssignment = _taskService.GetProjectAssignment(x => x.StatusID == assignment.StatusID);
                            _ewsService.UpdateEWSTask(exchangeService, employee, ewsProjectAssignment.UniqueID, otAssignment, OMXUtility.TaskType.ProjectAssignment);
                        }

                        orphanEWSTasks.Remove(ewsProjectAssignment);
                    }
                }
                catch (Exception ex)
                {
                    _logger.Debug($"[Task Module] Failed to sync OT project assignment with ID: {assignment.StatusID} to Exchange.", ex);
                }
            }
        }

        /// <summary>
        /// Handles Exchange tasks that no OT item claimed. Tasks carrying a link ID are deleted
        /// from Exchange, and tasks without one are imported into OT when ExchangeAddTasks is on.
        /// With adds off, unlinked orphans are left alone.
        /// </summary>
        private void ProcessEWSOrphans(ExchangeService exchangeService, EmployeeModel employee, List<EWSTaskModel> orphanEWSTasks)
        {
            int failedTaskImports = 0;
            int successfulEWSTaskSoftDeletion = 0;
            List<string> ids = new List<string>();

            foreach (EWSTaskModel ewsTask in orphanEWSTasks)
            {
                try
                {
                    // Orphans from GetSyncedAndUnsyncedTasks have blank link IDs, so this branch
                    // applies only to tasks that entered the list with a link ID already set.
                    if (!string.IsNullOrWhiteSpace(ewsTask.OTLinkID))
                    {
                        _logger.Trace("[Task Module] EWS Orphan has a OTLinkID. Will delete EWS task as it could no longer be mathced in OT.");

                        _ewsService.DeleteEWSTask(exchangeService, ewsTask.UniqueID);
                        successfulEWSTaskSoftDeletion++;
                    }
                    else if (employee.ExchangeAddTasks && string.IsNullOrWhiteSpace(ewsTask.OTLinkID))
                    {
                        _logger.Trace("[Task Module] EWS Orphan has no OTLinkID. Will start to import EWS task into OT.");

                        // The ids list is local and dropped after the loop, so these imports are
                        // not reported in the caller's processed-ID lists.
                        AddTaskToOT(ewsTask.UniqueID, exchangeService, employee, ref ids);
                        // failedTaskImports counts each AddTaskToOT call that returned without
                        // throwing, including imports AddTaskToOT skipped as assignments or
                        // duplicates. The summary below reports this count as the number of tasks
                        // added.
                        failedTaskImports++;
                    }
                }
                catch (Exception ex)
                {
                    _logger.Debug($"[OMX] [Task Module] Failed to process Exchange task with unique id = {ewsTask.UniqueID}", ex);
                }
            }

            _logger.Trace($"[OMX] [Task Module] Added {failedTaskImports} unlinked Exchange task(s) to VELVINIX and deleted {successfulEWSTaskSoftDeletion} task(s) from EWS out of {orphanEWSTasks.Count()} EWS orphan task(s)");
        }

        /// <summary>
        /// For each linked OT call, finds the Exchange task with the same link ID by exact string
        /// comparison. If one is found, it is taken off the unprocessed list and is overwritten
        /// from OT only when OT is newer; Exchange-newer values are left as they are here. If none
        /// is found, a new Exchange task is created for the call, because its linked copy is not
        /// among the fetched Exchange tasks.
        /// </summary>
        private void UpdateSyncedCalls(ExchangeService exchangeService, EmployeeModel employee, List<CallModel> syncedCalls, List<EWSTaskModel> unprocessedSyncedEWSTasks)
        {
            foreach (CallModel call in syncedCalls)
            {
                try
                {
                    _logger.Trace("[Task Module] Trying to find a matching OT call.");
                    EWSTaskModel matchingEWSTask = unprocessedSyncedEWSTasks.FirstOrDefault(x => x.OTLinkID == call.OTLinkID);

                    if (matchingEWSTask != null)
                    {
                        _logger.Trace("[Task Module] Call match found. Checking modified dates.");

                        // The task is removed before the update, so a second OT item with the same
                        // link ID cannot claim it. The task also leaves the caller's unprocessed
                        // list even if the update throws.
                        unprocessedSyncedEWSTasks.Remove(matchingEWSTask);

                        if (call.ModifiedDate.IsDate1Greater(matchingEWSTask.LastModifiedTime))
                        {
                            _logger.Trace("[Task Module] OT has latest changes. Updating EWS Task.");
                            _ewsService.UpdateEWSTask(exchangeService, employee, matchingEWSTask.UniqueID, call, OMXUtility.TaskType.Call);
                        }
                    }
                    else
                    {
                        _logger.Trace("[Task Module] Call match not found. Readding call to Exchange.");
                        _ewsService.CreateNewEWSTask(exchangeService, employee, call, OMXUtility.TaskType.Call);
                    }
                }
                catch (Exception ex)
                {
                    _logger.Debug($"[Task Module] Failed to update OT call with ID: {call.CallID} to Exchange.", ex);
                }
            }
        }

        private void UpdateSyncedToDos(ExchangeService exchangeService, EmployeeModel employee, List<ToDoModel> syncedToDos, List<EWSTaskModel> unprocessedSyncedEWSTasks)
        {
            foreach (ToDoModel todo in syncedToDos)
            {
                try
                {
                    _logger.Trace("[Task Module] Trying to find a matching OT todo.");
                    EWSTaskModel matchingEWSTask = unprocessedSyncedEWSTasks.FirstOrDefault(x => x.OTLinkID == todo.OTLinkID);

                    if (matchingEWSTask != null)
                    {
                        _logger.Trace("[Task Module] Todo match found. Checking modified dates.");

                        unprocessedSyncedEWSTasks.Remove(matchingEWSTask);

                        if (todo.ModifiedDate.IsDate1Greater(matchingEWSTask.LastModifiedTime))
                        {
                            _logger.Trace("[Task Module] OT has latest changes. Updating EWS Task.");
                            _ewsService.UpdateEWSTask(exchangeService, employee, matchingEWSTask.UniqueID, todo, OMXUtility.TaskType.ToDo);
                        }
                    }
                    else
                    {
                        _logger.Trace("[Task Module] Todo match not found. Readding todo to Exchange.");
                        _ewsService.CreateNewEWSTask(exchangeService, employee, todo, OMXUtility.TaskType.ToDo);
                    }
                }
                catch (Exception ex)
                {
                    _logger.Debug($"[Task Module] Failed to update OT todo with ID: {todo.ToDoID} to Exchange.", ex);
                }
            }
        }
            
        /// <summary>
        /// Same flow as UpdateSyncedCalls, applied to project assignments, with OT's date taken
        /// from ModifiedDate or, when that is unset, from CreatedDate.
        /// </summary>
        private void UpdateSyncedProjectAssignments(ExchangeService exchangeService, EmployeeModel employee, List<ProjectAssignmentModel> syncedAssignments, List<EWSTaskModel> unprocessedSyncedEWSTasks)
        {
            foreach (ProjectAssignmentModel assignment in syncedAssignments)
            {
                try
                {
                    _logger.Trace("[Task Module] Trying to find a matching OT project assignment.");
                    EWSTaskModel matchingEWSTask = unprocessedSyncedEWSTasks.FirstOrDefault(x => x.OTLinkID == assignment.OTLinkID);

                    if (matchingEWSTask != null)
                    {
                        _logger.Trace("[Task Module] Project assignment match found. Checking modified dates.");

                        unprocessedSyncedEWSTasks.Remove(matchingEWSTask);

                        if ((assignment.ModifiedDate.HasValue ? assignment.ModifiedDate.Value : assignment.CreatedDate.Value).IsDate1Greater(matchingEWSTask.LastModifiedTime))
                        {
                            _logger.Trace("[Task Module] OT has latest changes. Updating EWS Task.");
                            _ewsService.UpdateEWSTask(exchangeService, employee, matchingEWSTask.UniqueID, assignment, OMXUtility.TaskType.ProjectAssignment);
                        }
                    }
                    else
                    {
                        _logger.Trace("[Task Module] Project assignment match not found. Readding assignment to Exchange.");
                        _ewsService.CreateNewEWSTask(exchangeService, employee, assignment, OMXUtility.TaskType.ProjectAssignment);
                    }
                }
                catch (Exception ex)
                {
                    _logger.Debug($"[Task Module] Failed to update OT project assignment with ID: {assignment.StatusID} to Exchange.", ex);
                }
            }
        }

        private void AddTaskToOT(string ewsUniqueID, ExchangeService exchangeService, EmployeeModel employee, ref List<string> processedEWSTaskUniqueIDs)
        {
            _logger.Trace("[Task Module] Getting task from Exchange to add into OT");
            EWSTaskModel ewsTask = _ewsService.GetEWSTask(exchangeService, ewsUniqueID);

            _logger.Trace("[Task Module] Getting task details from EWS task.");
            TaskDetails details = OMXUtility.GetTaskDetails(ewsTask.Subject);

            if (details.Type == OMXUtility.TaskType.ProjectAssignment)
            {
                _logger.Trace($"Excluded EWS task with unique ID: {ewsUniqueID} from import because it is an assignment.");
                return;
            }

            _logger.Trace("[Task Module] Trying to find the contact ID to import this task for.");
            // FindOTContact returning null makes the ?? fall back to FindUnspecifiedID for the
            // employee's company.
            int contactID = OMXUtility.FindOTContact(details.Contact, employee) ?? OMXUtility.FindUnspecifiedID(employee.CompanyID);

            _logger.Trace($"[Task Module] Checking if EWS task if available to import to contact with ID: {contactID}.");
            // IsTaskAvailable loads the cache on first use, so taskCache is non-null by the time
            // the branches below add to it.
            if (IsTaskAvailable(ewsTask, employee, contactID, details.Type))
            {
                if (details.Type == OMXUtility.TaskType.Call)
                {
                    _logger.Trace("[Task Module] Importing EWS task as a call and creating new OT call.");
                    CallModel otNewCall = _taskService.CreateCall(contactID, employee);

                    // The new OT link ID goes onto the Exchange model before UpdateCall, and onto
                    // the Exchange item so that later passes see the task as linked.
                    ewsTask.OTLinkID = otNewCall.OTLinkID;
                    _ewsService.SetEWSTaskOTLinkID(exchangeService, ewsTask.UniqueID, otNewCall.OTLinkID);
                    _taskService.UpdateCall(ewsTask);

                    // The call is read back so the write to Exchange carries the values OT stored
                    // after the update.
                    otNewCall = _taskService.GetCall(x => x.CallID == otNewCall.CallID);
                    _ewsService.UpdateEWSTask(exchangeService, employee, ewsTask.UniqueID, otNewCall, OMXUtility.TaskType.Call);

                    _logger.Trace("[Task Module] Adding new call to the task cache.");
                    // The cache entry uses the new call's own date and time, subject and contact.
                    // A later Exchange task in the same run with equal values is then rejected by
                    // IsTaskAvailable.
                    taskCache.Add(new TaskData { ContactID = otNewCall.ContactID, Date = OMXUtility.CombineDateTime(otNewCall.CallDate, otNewCall.CallTime), Type = OMXUtility.TaskType.Call, Subject = otNewCall.Subject.IfNull(string.Empty) });
                }
                else
                {
                    _logger.Trace("[Task Module] Importing EWS task as a todo and creating new OT todo.");
                    ToDoModel otNewToDo = _taskService.CreateToDo(contactID, employee);

                    ewsTask.OTLinkID = otNewToDo.OTLinkID;
                    _ewsService.SetEWSTaskOTLinkID(exchangeService, ewsTask.UniqueID, otNewToDo.OTLinkID);
                    _taskService.UpdateToDo(ewsTask);

                    otNewToDo = _taskService.GetToDo(x => x.ToDoID == otNewToDo.ToDoID);
                    _ewsService.UpdateEWSTask(exchangeService, employee, ewsTask.UniqueID, otNewToDo, OMXUtility.TaskType.ToDo);

                    _logger.Trace("[Task Module] Adding new todo to the task cache.");
                    taskCache.Add(new TaskData { ContactID = otNewToDo.ContactID, Date = OMXUtility.CombineDateTime(otNewToDo.ToDoDate, otNewToDo.ToDoTime), Type = OMXUtility.TaskType.ToDo, Subject = otNewToDo.Subject.IfNull(string.Empty) });
                }
            }
            else
            {
                _logger.Trace($"Excluded EWS task with unique ID: {ewsUniqueID} from import because a task with the same parameters already exists.");
            }
        }

        private void UpdateOTTask(string exchangeUniqueID, DateTime exchangeModifiedDate, ExchangeService exchangeService, EmployeeModel employee, ref List<string> processedEWSTaskUniqueIDs)
        {
            _logger.Trace("[Task Module] Getting task from Exchange to update matching task in OT");
            EWSTaskModel ewsTask = _ewsService.GetEWSTask(exchangeService, exchangeUniqueID);
            var taskID = OMXUtility.GetOTIDFromLinkID(ewsTask.OTLinkID);

            if (ewsTask.OTLinkID.Contains("OTCall-"))
            {
                _logger.Trace("[Task Module] EWS task is a call. Getting matching OT call and checking modified dates.");
                CallModel otCall = _taskService.GetCall(x => x.CallID == taskID);

                // exchangeModifiedDate is the event time stamp or the task's LastModifiedTime,
                // depending on the caller. If IsDate1Greater does not find it greater than OT's
                // date, nothing changes and the ID is not recorded.
                if (exchangeModifiedDate.IsDate1Greater(otCall.ModifiedDate))
                {
                    _logger.Trace("[Task Module] Exchange has the latest change. Updating OT call.");

                    // The ID is recorded before the update, so it stays in the list even when
                    // UpdateCall or the write-back throws.
                    processedEWSTaskUniqueIDs.Add(ewsTask.UniqueID);

                    _taskService.UpdateCall(ewsTask);

                    otCall = _taskService.GetCall(x => x.CallID == taskID);
                    _ewsService.UpdateEWSTask(exchangeService, employee, ewsTask.UniqueID, otCall, OMXUtility.TaskType.Call);
                }
            }
            else if(ewsTask.OTLinkID.Contains("OTToDo-"))
            {
                _logger.Trace("[Task Module] EWS task is a todo. Getting matching OT todo and checking modified dates.");
                ToDoModel otToDo = _taskService.GetToDo(x => x.ToDoID == taskID);

                if (exchangeModifiedDate.IsDate1Greater(otToDo.ModifiedDate))
                {
                    _logger.Trace("[Task Module] Exchange has the latest change. Updating OT todo.");

                    processedEWSTaskUniqueIDs.Add(ewsTask.UniqueID);

                    _taskService.UpdateToDo(ewsTask);

                    otToDo = _taskService.GetToDo(x => x.ToDoID == taskID);
                    _ewsService.UpdateEWSTask(exchangeService, employee, ewsTask.UniqueID, otToDo, OMXUtility.TaskType.ToDo);
                }
            }
            else if (ewsTask.OTLinkID.Contains("OTProjectAssignment-"))
            {
                _logger.Trace("[Task Module] EWS task is a project assignment. Getting matching OT assignment and checking modified dates.");
                ProjectAssignmentModel otAssignment = _taskService.GetProjectAssignment(x => x.StatusID == taskID);

                // Assignments use ModifiedDate or, when it is unset, CreatedDate as OT's date, the
                // same rule the sync methods use.
                if (exchangeModifiedDate.IsDate1Greater((otAssignment.ModifiedDate.HasValue ? otAssignment.ModifiedDate.Value : otAssignment.CreatedDate.Value)))
                {
                    _logger.Trace("[Task Module] Exchange has the latest change. Updating OT assignment.");

                    processedEWSTaskUniqueIDs.Add(ewsTask.UniqueID);

                    _taskService.UpdateProjectAssignment(ewsTask);

                    otAssignment = _taskService.GetProjectAssignment(x => x.StatusID == taskID);
                    _ewsService.UpdateEWSTask(exchangeService, employee, ewsTask.UniqueID, otAssignment, OMXUtility.TaskType.ProjectAssignment);
                }
            }
            else
            {
                _logger.Trace($"[OMX] [Task Module] Exchange Task with unique id = {ewsTask.UniqueID} could not be updated because no OT match could be found");
            }
        }

        /// <summary>
        /// Deletes the OT record linked to an Exchange task, unless OT was modified more recently
        /// than the Exchange time passed in. The task is re-read from Exchange to get its link ID,
        /// so the item must still exist there. The method returns true when a record was deleted or
        /// when the link ID has no known prefix, and false when OT's newer date kept the record.
        /// The OT link ID, not the Exchange ID, goes into deletedIDs.
        /// </summary>
        private bool DeleteOTTask(string ewsUniqueID, DateTime exchangeModifiedDate, ExchangeService exchangeService, ref List<string> deletedIDs)
        {
            _logger.Trace("[Task Module] Getting deleted EWS task from Exchange. Assuming deleted task is not permanently deleted.");
            EWSTaskModel ewsTask = _ewsService.GetEWSTask(exchangeService, ewsUniqueID);
            var taskID = OMXUtility.GetOTIDFromLinkID(ewsTask.OTLinkID);

            if (ewsTask.OTLinkID.Contains("OTCall-"))
            {
                _logger.Trace("[Task Module] Deleted EWS task is a call. Getting the matching OT call and checking modified dates.");
                CallModel otCall = _taskService.GetCall(x => x.CallID == taskID);

                if (exchangeModifiedDate.IsDate1Greater(otCall.ModifiedDate))
                {
                    _logger.Trace($"[Task Module] Deleting OT call with ID: {otCall.CallID}.");

                    // The link ID is added before DeleteCall runs, so it stays in the list even if
                    // the delete throws.
                    deletedIDs.Add(otCall.OTLinkID);

                    _taskService.DeleteCall(otCall.CallID);
                    return true;
                }

                return false;
            }

            if (ewsTask.OTLinkID.Contains("OTToDo-"))
            {
                _logger.Trace("[Task Module] Deleted EWS task is a todo. Getting the matching OT todo and checking modified dates.");
                ToDoModel otToDo = _taskService.GetToDo(x => x.ToDoID == taskID);

                if (exchangeModifiedDate.IsDate1Greater(otToDo.ModifiedDate))
                {
                    _logger.Trace($"[Task Module] Deleting OT todo with ID: {otToDo.ToDoID}.");

                    deletedIDs.Add(otToDo.OTLinkID);

                    _taskService.DeleteToDo(otToDo.ToDoID);
                    return true;
                }

                return false;
            }

            if (ewsTask.OTLinkID.Contains("OTProjectAssignment-"))
            {
                _logger.Trace("[Task Module] Deleted EWS task is a project assignment. Getting the matching OT assignment and checking modified dates.");
                ProjectAssignmentModel otAssignment = _taskService.GetProjectAssignment(x => x.StatusID == taskID);

                if (exchangeModifiedDate.IsDate1Greater((otAssignment.ModifiedDate.HasValue ? otAssignment.ModifiedDate.Value : otAssignment.CreatedDate.Value)))
                {
                    _logger.Trace($"[Task Module] Deleting OT project assignment with ID: {otAssignment.StatusID}.");

                    deletedIDs.Add(otAssignment.OTLinkID);

                    _taskService.DeleteProjectAssignment(otAssignment.StatusID);
                    return true;
                }

                return false;
            }

            // Reached when the link ID has none of the three prefixes; this case is reported as a
            // success.
            _logger.Trace($"[OMX] [Task Module] Skipping deleting task with unique id = {ewsUniqueID} since it was already deleted from OT");
            return true;
        }
        
        /// <summary>
        /// Looks for an unlinked Exchange task to pair with an OT call in up to three rounds, each
        /// looser than the one before. Round 1 needs the same start day, call type, subject and
        /// contact; round 2 drops the contact; round 3 also drops the type. The first match in list
        /// order within the earliest matching round wins, and null means no round matched.
        /// </summary>
        private EWSTaskModel FindEWSCallMatch(CallModel otCall, List<EWSTaskModel> orphanEWSTasks, EmployeeModel employee)
        {
            _logger.Trace("[Task Module] Trying to see if a EWS task can be matched to the OT call.");
            EWSTaskModel matchingEWSTask = null;
            bool foundMatch = false;

            // The rounds run in order inside the switch, and the check after the switch ends the
            // loop as soon as a round sets foundMatch.
            for(int i = 1; i <= 3; i++)
            {
                switch (i)
                {
                    case 1:
                        _logger.Trace("[Task Module] Round 1 of searching. Checking that dates are the same, that the EWS task is a call, checking that the subjects match, and checking that associated contacts matach.");
                        foreach (EWSTaskModel ewsCall in orphanEWSTasks)
                        {
                            TaskDetails ewsTaskDetails = OMXUtility.GetTaskDetails(ewsCall.Subject);
                            // When the subject's contact resolves to an OT contact, that contact's
                            // company name replaces the parsed text, so it can be compared with
                            // the call's contact string. Otherwise the parsed text is compared as
                            // it is.
                            int? contactId = OMXUtility.FindOTContact(ewsTaskDetails.Contact, employee);
                            if (contactId.HasValue)
                            {
                                ewsTaskDetails.Contact = OMXUtility.GetCompanyName(contactId.Value);
                            }
                            // Only the calendar day counts, so an Exchange start at 9:00 and an OT
                            // call at 15:00 on the same day match. A task with no start date is
                            // treated as DateTime.MinValue.
                            foundMatch = ((DateTime)ewsCall.StartDate.IfNull(DateTime.MinValue)).Date == otCall.CallDate.Date &&
                                ewsTaskDetails.Type == OMXUtility.TaskType.Call &&
                                ewsTaskDetails.Subject.Relax(false) == otCall.Subject.Relax(false) &&
                                ewsTaskDetails.Contact.Relax(false) == otCall.CallContactString.Relax(false);

                            if (foundMatch) {
                                _logger.Trace("[Task Module] Match found to a EWS task.");
                                matchingEWSTask = ewsCall;
                                break;
                            }
                        }

                        break;

                    case 2:
                        _logger.Trace("[Task Module] Round 2 of searching. Checking that dates are the same, that the EWS task is a call, and checking that the subjects match.");
                        foreach (EWSTaskModel ewsCall in orphanEWSTasks)
                        {
                            TaskDetails ewsTaskDetails = OMXUtility.GetTaskDetails(ewsCall.Subject);
                            foundMatch = ((DateTime)ewsCall.StartDate.IfNull(DateTime.MinValue)).Date == otCall.CallDate.Date &&
                                ewsTaskDetails.Type == OMXUtility.TaskType.Call &&
                                ewsTaskDetails.Subject.Relax(false) == otCall.Subject.Relax(false);

                            if (foundMatch)
                            {
                                _logger.Trace("[Task Module] Match found to a EWS task.");
                                matchingEWSTask = ewsCall;
                                break;
                            }
                        }

                        break;

                    case 3:
                        _logger.Trace("[Task Module] Round 3 of searching. Checking that dates are the same, and checking that the subjects match.");
                        foreach (EWSTaskModel ewsCall in orphanEWSTasks)
                        {
                            TaskDetails ewsTaskDetails = OMXUtility.GetTaskDetails(ewsCall.Subject);
                            foundMatch = ((DateTime)ewsCall.StartDate.IfNull(DateTime.MinValue)).Date == otCall.CallDate.Date &&
                                ewsTaskDetails.Subject.Relax(false) == otCall.Subject.Relax(false);

                            if (foundMatch)
                            {
                                _logger.Trace("[Task Module] Match found to a EWS task.");
                                matchingEWSTask = ewsCall;
                                break;
                            }
                        }

                        break;
                }

                if (foundMatch)
                    break;
            }

            return matchingEWSTask;
        }

        private EWSTaskModel FindEWSToDoMatch(ToDoModel otToDo, List<EWSTaskModel> orphanEWSTasks, EmployeeModel employee)
        {
            _logger.Trace("[Task Module] Trying to see if a EWS task can be matched to the OT todo.");
            EWSTaskModel matchingEWSTask = null;
            bool foundMatch = false;

            for (int i = 1; i <= 3; i++)
            {
                switch (i)
                {
                    case 1:
                        _logger.Trace("[Task Module] Round 1 of searching. Checking that dates are the same, that the EWS task is a todo, checking that the subjects match, and checking that associated contacts matach.");
                        foreach (EWSTaskModel ewsTodo in orphanEWSTasks)
                        {
                            TaskDetails ewsTaskDetails = OMXUtility.GetTaskDetails(ewsTodo.Subject);
                            int? contactId = OMXUtility.FindOTContact(ewsTaskDetails.Contact, employee);
                            if (contactId.HasValue)
                            {
                                ewsTaskDetails.Contact = OMXUtility.GetCompanyName(contactId.Value);
                            }
                            foundMatch = ((DateTime)ewsTodo.StartDate.IfNull(DateTime.MinValue)).Date == otToDo.ToDoDate.Date &&
                                ewsTaskDetails.Type == OMXUtility.TaskType.ToDo &&
                                ewsTaskDetails.Subject.Relax(false) == otToDo.Subject.Relax(false) &&
                                ewsTaskDetails.Contact.Relax(false) == otToDo.ContactNameString.Relax(false);

                            if (foundMatch)
                            {
                                _logger.Trace("[Task Module] Match found to a EWS task.");
                                matchingEWSTask = ewsTodo;
                                break;
                            }
                        }

                        break;

                    case 2:
                        _logger.Trace("[Task Module] Round 2 of searching. Checking that dates are the same, that the EWS task is a todo, and checking that the subjects match.");
                        foreach (EWSTaskModel ewsTodo in orphanEWSTasks)
                        {
                            TaskDetails ewsTaskDetails = OMXUtility.GetTaskDetails(ewsTodo.Subject);
                            foundMatch = ((DateTime)ewsTodo.StartDate.IfNull(DateTime.MinValue)).Date == otToDo.ToDoDate.Date &&
                                ewsTaskDetails.Type == OMXUtility.TaskType.ToDo &&
                                ewsTaskDetails.Subject.Relax(false) == otToDo.Subject.Relax(false);

                            if (foundMatch)
                            {
                                _logger.Trace("[Task Module] Match found to a EWS task.");
                                matchingEWSTask = ewsTodo;
                                break;
                            }
                        }

                        break;

                    case 3:
                        _logger.Trace("[Task Module] Round 3 of searching. Checking that dates are the same, and checking that the subjects match.");
                        foreach (EWSTaskModel ewsTodo in orphanEWSTasks)
                        {
                            TaskDetails ewsTaskDetails = OMXUtility.GetTaskDetails(ewsTodo.Subject);
                            foundMatch = ((DateTime)ewsTodo.StartDate.IfNull(DateTime.MinValue)).Date == otToDo.ToDoDate.Date &&
                                ewsTaskDetails.Subject.Relax(false) == otToDo.Subject.Relax(false);

                            if (foundMatch)
                            {
                                _logger.Trace("[Task Module] Match found to a EWS task.");
                                matchingEWSTask = ewsTodo;
                                break;
                            }
                        }

                        break;
                }

                if (foundMatch)
                    break;
            }

            return matchingEWSTask;
        }

        /// <summary>
        /// Same three-round search as FindEWSCallMatch, applied to project assignments. Rounds 1
        /// and 2 also compare the due day, and round 3 checks only the start day and the subject.
        /// </summary>
        private EWSTaskModel FindEWSProjectAssignmentMatch(ProjectAssignmentModel otAssignment, List<EWSTaskModel> orphanEWSTasks, EmployeeModel employee)
        {
            _logger.Trace("[Task Module] Trying to see if a EWS task can be matched to the OT project assignment.");
            EWSTaskModel matchingEWSTask = null;
            bool foundMatch = false;

            for (int i = 1; i <= 3; i++)
            {
                switch (i)
                {
                    case 1:
                        _logger.Trace("[Task Module] Round 1 of searching. Checking that start and due date dates are the same, that the EWS task is a project assignment, checking that the subjects match, and checking that associated contacts matach.");
                        foreach (EWSTaskModel ewsAssignment in orphanEWSTasks)
                        {
                            TaskDetails ewsTaskDetails = OMXUtility.GetTaskDetails(ewsAssignment.Subject);
                            int? contactId = OMXUtility.FindOTContact(ewsTaskDetails.Contact, employee);
                            if (contactId.HasValue)
                            {
                                ewsTaskDetails.Contact = OMXUtility.GetCompanyName(contactId.Value);
                            }
                            // The OT end day is EndDate when it is set, otherwise BeginDate. For
                            // example, an assignment beginning on the 3rd with no end date matches
                            // an Exchange task that starts and is due on the 3rd. If both OT dates
                            // are null, .Value throws and the caller logs the assignment.
                            foundMatch = ((DateTime)ewsAssignment.StartDate.IfNull(DateTime.MinValue)).Date == ((DateTime)otAssignment.BeginDate.IfNull(DateTime.MinValue)).Date &&
                                ((DateTime)ewsAssignment.DueDate.IfNull(DateTime.MinValue)).Date == (otAssignment.EndDate.HasValue ? otAssignment.EndDate : otAssignment.BeginDate).Value.Date &&
                                ewsTaskDetails.Type == OMXUtility.TaskType.ProjectAssignment &&
                                ewsTaskDetails.Subject.Relax(false) == otAssignment.Subject.Relax(false) &&
                                ewsTaskDetails.Contact.Relax(false) == otAssignment.ContactCompanyName.Relax(false);

                            if (foundMatch)
                            {
                                _logger.Trace("[Task Module] Match found to a EWS task.");
                                matchingEWSTask = ewsAssignment;
                                break;
                            }
                        }

                        break;

                    case 2:
                        _logger.Trace("[Task Module] Round 2 of searching. Checking that start and due date dates are the same, that the EWS task is a project assignment, and checking that the subjects match.");
                        foreach (EWSTaskModel ewsAssignment in orphanEWSTasks)
                        {
                            TaskDetails ewsTaskDetails = OMXUtility.GetTaskDetails(ewsAssignment.Subject);
                            foundMatch = ((DateTime)ewsAssignment.StartDate.IfNull(DateTime.MinValue)).Date == ((DateTime)otAssignment.BeginDate.IfNull(DateTime.MinValue)).Date &&
                                ((DateTime)ewsAssignment.DueDate.IfNull(DateTime.MinValue)).Date == (otAssignment.EndDate.HasValue ? otAssignment.EndDate : otAssignment.BeginDate).Value.Date &&
                                ewsTaskDetails.Type == OMXUtility.TaskType.ProjectAssignment &&
                                ewsTaskDetails.Subject.Relax(false) == otAssignment.Subject.Relax(false);

                            if (foundMatch)
                            {
                                _logger.Trace("[Task Module] Match found to a EWS task.");
                                matchingEWSTask = ewsAssignment;
                                break;
                            }
                        }

                        break;

                    case 3:
                        _logger.Trace("[Task Module] Round 3 of searching. Checking that start dates are the same, and checking that the subjects match.");
                        foreach (EWSTaskModel ewsAssignment in orphanEWSTasks)
                        {
                            TaskDetails ewsTaskDetails = OMXUtility.GetTaskDetails(ewsAssignment.Subject);
                            foundMatch = ((DateTime)ewsAssignment.StartDate.IfNull(DateTime.MinValue)).Date == ((DateTime)otAssignment.BeginDate.IfNull(DateTime.MinValue)).Date &&
                                ewsTaskDetails.Subject.Relax(false) == otAssignment.Subject.Relax(false);

                            if (foundMatch)
                            {
                                _logger.Trace("[Task Module] Match found to a EWS task.");
                                matchingEWSTask = ewsAssignment;
                                break;
                            }
                        }

                        break;
                }

                if (foundMatch)
                    break;
            }

            return matchingEWSTask;
        }

        private object FindOTTaskMatchWithExternalID(string otLinkID)
        {
            object otTask = null;
            // GetOTIDFromLinkID runs before any prefix check, on whatever link ID was passed in.
            var taskID = OMXUtility.GetOTIDFromLinkID(otLinkID);

            if (otLinkID.Contains("OTCall-"))
            {
                _logger.Trace("[Task Module] EWS task is a call. Getting matching OT call.");
                otTask = _taskService.GetCall(x => x.CallID == taskID);
            }
            else if (otLinkID.Contains("OTToDo-"))
            {
                _logger.Trace("[Task Module] EWS task is a todo. Getting matching OT todo.");
                otTask = _taskService.GetToDo(x => x.ToDoID == taskID);
            }
            else if(otLinkID.Contains("OTProjectAssignment-"))
            {
                _logger.Trace("[Task Module] EWS task is a project assignment. Getting matching OT project assignment.");
                otTask = _taskService.GetProjectAssignment(x => x.StatusID == taskID);
            }

            return otTask;
        }
        
        private bool IsTaskAvailable(EWSTaskModel ewsTask, EmployeeModel employee, int contactID, OMXUtility.TaskType taskType)
        {
            if (taskCache == null)
            {
                _logger.Trace("[Task Module] Task cache is null. Getting current calls and todos from the DB.");

                string calls = $@"
                    select
                        c.*,
                        c2.fldCompanyName,
                        s.fldScheduleColorDescription,
                        p.ProjectDesc
                    from tblCalls c
                    inner join tblContacts c2 on c2.fldContactID = c.fldContactID
                    left join valTblScheduleColor s on s.fldScheduleColorID = c.fldEventTypeID
                    left join tblProjectDescriptions p on p.fldProjectID = c.fldCallProjectID
                    where c.fldFor = {employee.EmployeeID}";

                string todos = $@"
                    select
                        t.*,
                        c.fldCompanyName,
                        s.fldScheduleColorDescription,
                        p.ProjectDesc
                    from tblToDos t
                    inner join tblContacts c on c.fldContactID = t.fldToDoContactID
                    left join valTblScheduleColor s on s.fldScheduleColorID = t.fldEventTypeID
                    left join tblProjectDescriptions p on p.fldProjectID = t.fldToDoProjectID
                    where t.fldToDoEmployeeID = {employee.EmployeeID}";

                taskCache = new List<TaskData>();
                // Combines both queries into five positional columns: contact, subject, date,
                // time, and the task type as an integer constant. Each row can then be read by
                // index below.
                using (var dt = LinqLayer.Utility.DTable($@"
                        select
                            fldContactID,
                            fldSubject,
                            fldCallDate,
                            fldCallTime,
                            {OMXUtility.TaskType.Call.As<int>()}
                        from ( {calls} ) c
                        where fldFor = {employee.EmployeeID}
                        union all
                        select
                            fldToDoContactID,
                            fldToDoSubject,
                            fldToDoDate,
                            fldToDoTime,
                            {OMXUtility.TaskType.ToDo.As<int>()}
                        from ( {todos} ) t
                        where fldToDoEmployeeID = {employee.EmployeeID}
                    "))
                {
                    foreach (DataRow row in dt.Rows)
                    {
                        // Null values become defaults: contact 0, an empty subject, and
                        // DateTime.MinValue for both date and time, which CombineDateTime then
                        // merges into one value.
                        taskCache.Add(new TaskData
                        {
                            ContactID = row[0].IfNull(0).Unbox().As<int>(),
                            Subject = row[1].IfNull("").As<string>(),
                            Date = OMXUtility.CombineDateTime( row[2].IfNull( DateTime.MinValue ).As<DateTime>(), row[3].IfNull( DateTime.MinValue ).As<DateTime>() ),
                            Type = row[4].As<OMXUtility.TaskType>()
                        });
                    }
                }
            }

            _logger.Trace("[Task Module] Checking if any OT task match the EWS task's subject, start date, associated contact, and type.");
            // Exact comparisons: the subject is compared without its type prefix and contact, not
            // relaxed, and the date must equal the task's start date, including time of day.
            string ewsSubject = OMXUtility.GetTaskDetails(ewsTask.Subject).Subject;
            return !taskCache.Any(x => x.Subject == ewsSubject && x.Date == ewsTask.StartDate && x.ContactID == contactID && x.Type == taskType);
        }

        #region Classes

        /// <summary>
        /// One cached OT task, reduced to the four values that IsTaskAvailable compares.
        /// </summary>
        private class TaskData
        {
            public OMXUtility.TaskType Type { get; set; }
            public string Subject { get; set; }
            public int ContactID { get; set; }
            public DateTime Date { get; set; }
        }

        #endregion

        #endregion
    }
}
