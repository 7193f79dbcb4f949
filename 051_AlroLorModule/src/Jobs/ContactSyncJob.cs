/*
 * Keeps one employee's OT contacts and an Exchange contact folder in step by running a recurring
 * job built from the injected job factory. Start wires the job: a condition gated on
 * _nextJobRunTime, JobTask as the work, and callbacks that move the next run 10 minutes out after
 * completion or fault and re-enqueue the job after every result unless it was canceled. JobTask
 * checks Exchange authentication, loads synced and unsynced contact lists, optionally applies
 * pull-subscription events and prunes what they handled, then updates synced Exchange contacts and
 * pushes the rest of the OT contacts. It stores the subscription watermark and sync date on the
 * employee and notifies the web client in the background. The pause status set by JobTask is
 * cleared in the any-result callback, and Stop cancels the job so that a later Start builds a
 * fresh one.
 */
using Common.Logging;
using Microsoft.Exchange.WebServices.Data;
using AlroLor.Module;
using AlneBex.Client.Transport;
using AlneBex.Jobs;
using AlneBex.ServiceModel.Transport;
using AlneBex.ServiceModel.Transport.OMX.Data_Classes;
using AlneBex.ServiceModel.Transport.OMX.ToClient;
using AlroLor.Module.Exchange_Web_Service;
using AlroLor.Module.EWS_Modules;
using AlroLor.Module.Models;
using AlroLor.Module.Services;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Threading.Tasks;
using Task = System.Threading.Tasks.Task;

namespace AlroLor.Module.Jobs
{
    public class ContactSyncJob
    {
        private readonly ILog _logger;
        private readonly Func<IJob> _jobFactory;
        private readonly ITransportListener _transportListener;
        private readonly IEmployeeService _employeeService;
        private readonly IExchangeContactModule _exchangeContactModule;
        private readonly IExchangeServiceManagement _exchangeServiceManagement;
        /// <summary>
        /// Current job instance; null before Start and again after a canceled run is handled in the
        /// any-result callback.
        /// </summary>
        private IJob _contactSyncJob;
        /// <summary>
        /// Reset and restarted at the top of each JobTask run, so the logged elapsed time covers
        /// only the latest run.
        /// </summary>
        private readonly Stopwatch _runtimeTimer;
        /// <summary>
        /// Earliest UTC time at which the job condition lets a run start; moved forward by the
        /// completed and faulted callbacks.
        /// </summary>
        private DateTime _nextJobRunTime;
        private int _employeeID;
        /// <summary>
        /// Used both as the job name and as the bracketed tag in every log line.
        /// </summary>
        private string _syncJobName = string.Empty;
        /// <summary>
        /// Set true inside JobTask and set false both at its end and in the any-result callback, so
        /// it is cleared even when JobTask throws.
        /// </summary>
        private bool _isJobCurrentlyRunning;
        /// <summary>
        /// Set true after Start enqueues the job and false only when a canceled run is handled.
        /// </summary>
        private bool _hasJobStarted;

        /// <summary>
        /// Property to determine if the job is currently running.
        /// </summary>
        public bool IsJobCurrentlyRunning
        {
            get { return _isJobCurrentlyRunning; }
            set { _isJobCurrentlyRunning = value; }
        }

        /// <summary>
        /// Property to determine if the job has once run or not.
        /// </summary>
        public bool HasJobStarted
        {
            get { return _hasJobStarted; }
            set { _hasJobStarted = value; }
        }

        /// <summary>
        /// Constructor to start the job manager.
        /// </summary>
        /// <param name="loggerFactory"></param>
        /// <param name="jobFactory"></param>
        public ContactSyncJob(Common.Logging.ILoggerFactoryAdapter loggerFactory, Func<IJob> jobFactory, ITransportListener transportListener, IEmployeeService employeeService, IExchangeServiceManagement exchangeServiceManagement, IExchangeContactModule exchangeContactModule, int employeeID)
        {
            _logger = loggerFactory.GetLogger(GetType());
            _jobFactory = jobFactory;
            _transportListener = transportListener;
            _employeeService = employeeService;
            _exchangeContactModule = exchangeContactModule;
            _exchangeServiceManagement = exchangeServiceManagement;
            _runtimeTimer = new Stopwatch();
            // The gate in Start compares UtcNow against this value, so the first run waits until
            // UtcNow is later than it.
            _nextJobRunTime = OMXUtility.nullDate;
            IsJobCurrentlyRunning = false;
            HasJobStarted = false;
            _employeeID = employeeID;
            // For employee ID 42 the name is "ContactSyncJob-ID:42".
            _syncJobName = string.Format("ContactSyncJob-ID:{0}", _employeeID);
        }

        /// <summary>
        /// Start the contact sync job.
        /// </summary>
        public void Start()
        {
            _logger.Trace(string.Format("[OMX] [{0}] Creating contact sync job for employee with ID {1}.", _syncJobName, _employeeID));
            // Each Start call takes a new job from the factory and keeps it in _contactSyncJob,
            // which the callbacks below read.
            _contactSyncJob = _jobFactory.Invoke();
            _contactSyncJob
                .SetName(_syncJobName)
                .ExecuteOnCondition(() =>
                {
                    // Example: a run completing at 12:00 UTC sets the next time to 12:10, so this
                    // returns false until the clock passes 12:10.
                    bool shouldRun = DateTime.UtcNow > _nextJobRunTime;
                    if (shouldRun)
                    {
                        _logger.Trace(string.Format("[OMX] [{0}] Condition for contact sync job is true. Job will start to run.", _syncJobName));
                    }
                    return shouldRun;
                })
                .SetWork(JobTask)
                .OnFaulted(task =>
                {
                    // A faulted run waits the same 10 minutes as a completed one before the
                    // condition lets it start again.
                    _nextJobRunTime = DateTime.UtcNow.AddMinutes(10);
                    _logger.Debug(string.Format("[OMX] [{0}] Contact sync job faulted unexpectedly. Next job run time is at {1} UTC.", _syncJobName, _nextJobRunTime.ToString()), task.Exception);
                })
                .OnAnyResult(task =>
                {
                    // Runs after any result and releases the pause status that JobTask set before
                    // its work.
                    OMXUtility.ResetCaches();
                    IsJobCurrentlyRunning = false;
                    ProcessorBase.SetPauseStatus(false);
                    // A canceled job is dropped rather than re-enqueued, and HasJobStarted goes
                    // back to false so the owner can call Start again.
                    if (_contactSyncJob.Canceled)
                    {
                        _logger.Trace(string.Format("[OMX] [{0}] Contact sync job canceled.", _syncJobName));
                        _contactSyncJob = null;
                        HasJobStarted = false;
                        return;
                    }
                    _logger.Trace(string.Format("[OMX] [{0}] Enqueuing contact sync job.", _syncJobName));
                    // Re-enqueuing the same job after each result is what makes it recurring; the
                    // condition above keeps it from running before _nextJobRunTime.
                    _contactSyncJob.Enqueue();
                })
                .OnCompleted(task =>
                {
                    _nextJobRunTime = DateTime.UtcNow.AddMinutes(10);
                    _logger.Trace(string.Format("[OMX] [{0}] Contact sync job completed. Next job run time is at {1} UTC.", _syncJobName, _nextJobRunTime.ToString()));
                })
                .OnCanceled(task =>
                {
                    _logger.Trace(string.Format("[OMX] [{0}] Canceling contact sync job.", _syncJobName));
                })
                .Enqueue();

            // Set only after the job has been built and enqueued.
            HasJobStarted = true;
        }

        /// <summary>
        /// Stop the contact sync job.
        /// </summary>
        public void Stop()
        {
            _logger.Trace(string.Format("[OMX] [{0}] Cancel Requested.", _syncJobName));
            // Does nothing once a canceled job has cleared the field (say, the job stopped itself).
            _contactSyncJob?.Cancel();
        }

        /// <summary>
        /// Contact Sync job.
        /// </summary>
        private void JobTask()
        {
            // If processing is paused elsewhere, PauseProcessingWhereRequired is called first;
            // afterwards this job sets the pause status itself until the any-result callback
            // clears it.
            if (ProcessorBase.IsProcessingPaused)
            {
                ProcessorBase.PauseProcessingWhereRequired();
            }
            ProcessorBase.SetPauseStatus(true);

            _logger.Trace(string.Format("[OMX] [{0}] Starting Contact Sync job.", _syncJobName));
            IsJobCurrentlyRunning = true;
            _runtimeTimer.Reset();
            _runtimeTimer.Start();

            EmployeeModel employee = _employeeService.GetEmployee(x => x.EmployeeID == _employeeID);
            // Stays empty when sync is disabled, so the refresh message sent at the end then
            // carries an empty dictionary.
            Dictionary<ContactType, List<int>> contactIDsToRefresh = new Dictionary<ContactType, List<int>>();
            if (employee.ExchangeContactSyncEnabled)
            {
                _logger.Trace(string.Format("[OMX] [{0}] Checking to see if the employee is still authenticated to Exchange.", _syncJobName));

                EmployeeEWSLoginCredentials employeeEWSLoginCredentials = _exchangeServiceManagement.AssembleEmployeeLoginCredentials(employee);

                //Test connection to EWS System with employee's credentials.
                Int32 authenticationStatus = _exchangeServiceManagement.TestEmployeeConnectionToExchange(employee, employeeEWSLoginCredentials);
                // The tested status is saved to the employee before it is checked, so a failed
                // status is stored as well.
                employee.ExchangeAuthenticationStatus = authenticationStatus;
                _employeeService.UpdateEmployee(employee);
                if (authenticationStatus != (int)ConnectTest.ConnectSucceed)
                {
                    _logger.Trace(string.Format("[OMX] [{0}] Employee is no longer authenticated.", _syncJobName));
                    // The web client is told about the new status in the background; the exception
                    // below then ends the run before any Exchange data is read.
                    Task.Run(() =>
                    {
                        _transportListener.EnqueueMessage(new TransportMessage<RefreshAuthenticationStatusMessage>
                        {
                            To = AlneBex.ServiceModel.Transport.TransportClientType.OMXWeb,
                            RespondBackTo = Guid.Empty,
                            Message = new RefreshAuthenticationStatusMessage
                            {
                                employeeID = employee.EmployeeID,
                                AuthenticationStatus = authenticationStatus,
                            }
                        });
                    });
                    throw new Exception("Employee not authenticated to Exchange");
                }

                _logger.Trace(string.Format("[OMX] [{0}] Getting all synced and unsynced contacts.", _syncJobName));
                ExchangeService exchangeService = _exchangeServiceManagement.exchangeServices[_employeeID].EmployeeExchangeService;
                FolderId folderIDToSyncFrom = new FolderId(employee.ExchangeContactFolderToSync);
                List<EWSContactModel> allSyncedContactsModels;
                List<EWSContactModel> allUnsyncedContactsModels;
                List<OTContactModel> allSyncedOTContactModels;
                List<OTContactModel> allUnsyncedOTContactModels;
                List<AlternateModel> allSyncedAlternateModels;
                List<AlternateModel> allUnsyncedAlternateModels;
                List<DependentModel> allSyncedDependentModels;
                List<DependentModel> allUnsyncedDependentModels;
                _exchangeContactModule.GetAllSyncedAndUnsyncedContacts(exchangeService, folderIDToSyncFrom, employee, out allSyncedContactsModels, out allUnsyncedContactsModels, out allSyncedOTContactModels, out allUnsyncedOTContactModels, out allSyncedAlternateModels, out allUnsyncedAlternateModels, out allSyncedDependentModels, out allUnsyncedDependentModels);

                // Both names refer to the same list object, so removals made through
                // remainingSyncedOTContactModels also change the allSyncedOTContactModels list
                // later passed to SyncOTContactsToEWS.
                List<OTContactModel> remainingSyncedOTContactModels = allSyncedOTContactModels;

                PullSubscription contactSubscription = null;
                try
                {
                    _logger.Trace(string.Format("[OMX] [{0}] Checking to see if we need to get Exchange events and process them.", _syncJobName));
                    //Check to see if we need to get events or to process events.
                    if (employee.ExchangeAddContacts || employee.ExchangeUpdateContacts || employee.ExchangeDeleteContacts)
                    {
                        List<EventType> eventTypes = new List<EventType>();
                        if (employee.ExchangeAddContacts)
                        {
                            _logger.Trace(string.Format("[OMX] [{0}] Need to get Exchange add events.", _syncJobName));
                            eventTypes.Add(EventType.Created);
                            eventTypes.Add(EventType.Moved);
                        }
                        if (employee.ExchangeUpdateContacts)
                        {
                            _logger.Trace(string.Format("[OMX] [{0}] Need to get Exchange update events.", _syncJobName));
                            eventTypes.Add(EventType.Modified);
                        }
                        // Moved is added for deletes only if the add branch has not already added
                        // it, so it appears once. Example: add and delete enabled gives Created
                        // and Moved; delete alone gives just Moved.
                        if (!eventTypes.Contains(EventType.Moved) && employee.ExchangeDeleteContacts)
                        {
                            _logger.Trace(string.Format("[OMX] [{0}] Need to get Exchange delete events.", _syncJobName));
                            eventTypes.Add(EventType.Moved);
                        }

                        _logger.Trace(string.Format("[OMX] [{0}] Getting Exchange events.", _syncJobName));
                        //Start working with EWS Events.
                        List<string> processedEWSContactUniqueIDs = new List<string>();
                        // These two lists are passed by ref to both subscription calls, which
                        // record in them the EWS unique IDs and OT link IDs they have handled.
                        List<string> processedOTLinkIDs = new List<string>();
                        contactSubscription = _exchangeContactModule.CreateContactSyncPullSubscription(exchangeService, folderIDToSyncFrom, employee, eventTypes.ToArray(), ref processedEWSContactUniqueIDs, ref processedOTLinkIDs);

                        //Process contact subscription events if events are returned.
                        _logger.Trace(string.Format("[OMX] [{0}] Processing Exchange events.", _syncJobName));
                        _exchangeContactModule.ProcessContactSubscriptionEvents(contactSubscription, employee, exchangeService, folderIDToSyncFrom, ref processedEWSContactUniqueIDs, ref processedOTLinkIDs);

                        // The link ID text decides the kind: "OTMain-" maps to main contacts,
                        // "OTAlt-" to alternates and "OTDep-" to dependents, each turned into an
                        // int by GetOTIDFromLinkID and removed from the matching unsynced OT list
                        // so the final sync skips them.
                        List<int> deletedMainOTContacts = processedOTLinkIDs.Where(x => x.Contains("OTMain-")).Select(x => x.GetOTIDFromLinkID()).ToList();
                        allUnsyncedOTContactModels.RemoveAll(x => deletedMainOTContacts.Contains(x.ContactID));

                        List<int> deletedAltOTContacts = processedOTLinkIDs.Where(x => x.Contains("OTAlt-")).Select(x => x.GetOTIDFromLinkID()).ToList();
                        allUnsyncedAlternateModels.RemoveAll(x => deletedAltOTContacts.Contains(x.AltContactID));

                        List<int> deletedDepOTContacts = processedOTLinkIDs.Where(x => x.Contains("OTDep-")).Select(x => x.GetOTIDFromLinkID()).ToList();
                        allUnsyncedDependentModels.RemoveAll(x => deletedDepOTContacts.Contains(x.FamilyInfoID));

                        // For synced EWS contacts whose unique ID was handled by an event, their
                        // link IDs pick the OT items to drop from the synced lists, so
                        // UpdateSyncedEWSContacts does not write over those event results. The
                        // tests use Contains, so the prefix may appear anywhere in the link ID.
                        List<int> processedMainOTContactIDs = allSyncedContactsModels.Where(x => x.OTLinkID.Contains("OTMain-") && processedEWSContactUniqueIDs.Contains(x.UniqueID)).Select(x => x.OTLinkID.GetOTIDFromLinkID()).ToList();
                        remainingSyncedOTContactModels.RemoveAll(x => processedMainOTContactIDs.Contains(x.ContactID));

                        List<int> processedAltOTContactIDs = allSyncedContactsModels.Where(x => x.OTLinkID.Contains("OTAlt-") && processedEWSContactUniqueIDs.Contains(x.UniqueID)).Select(x => x.OTLinkID.GetOTIDFromLinkID()).ToList();
                        allSyncedAlternateModels.RemoveAll(x => processedAltOTContactIDs.Contains(x.AltContactID));

                        List<int> processedDepOTContactIDs = allSyncedContactsModels.Where(x => x.OTLinkID.Contains("OTDep-") && processedEWSContactUniqueIDs.Contains(x.UniqueID)).Select(x => x.OTLinkID.GetOTIDFromLinkID()).ToList();
                        allSyncedDependentModels.RemoveAll(x => processedDepOTContactIDs.Contains(x.FamilyInfoID));

                        //Remove any EWS contacts that we have processed.
                        allSyncedContactsModels.RemoveAll(x => processedEWSContactUniqueIDs.Contains(x.UniqueID));
                        // Handled EWS contacts are removed last because the three lookups above
                        // still need them in allSyncedContactsModels.
                        allUnsyncedContactsModels.RemoveAll(x => processedEWSContactUniqueIDs.Contains(x.UniqueID));
                    }
                    //Check to see if there are any synced contacts.  If so, update the AutoMapped contacts with matching OT contact values.
                    if (allSyncedContactsModels.Any())
                    {
                        _logger.Trace(string.Format("[OMX] [{0}] Updating synced EWS contacts with matching OT contacts.", _syncJobName));
                        // Gets only what is left after event pruning: the remaining synced EWS
                        // contacts and the OT main, alternate and dependent models matched to
                        // them.
                        _exchangeContactModule.UpdateSyncedEWSContacts(exchangeService, folderIDToSyncFrom, allSyncedContactsModels, remainingSyncedOTContactModels, allSyncedAlternateModels, allSyncedDependentModels);
                    }
                    //Add the allSyncedContactModels to the allUnsyncedContactModels for final processing of remaining OT contacts.
                    allUnsyncedContactsModels.AddRange(allSyncedContactsModels);
                    // After the merge above, allUnsyncedContactsModels holds every EWS contact not
                    // handled by an event, synced or not, for the final pass that also handles
                    // orphans.
                    _logger.Trace(string.Format("[OMX] [{0}] Syncing OT contacts to EWS and processing any orphans.", _syncJobName));
                    //Sync OT Contacts to EWS
                    _exchangeContactModule.SyncOTContactsToEWS(exchangeService, employee, folderIDToSyncFrom, allUnsyncedContactsModels, allSyncedOTContactModels, allUnsyncedOTContactModels, allUnsyncedAlternateModels, allUnsyncedDependentModels);

                    if (contactSubscription != null)
                    {
                        _logger.Trace(string.Format("[OMX] [{0}] Properly saving and disposing of the Exchange subscription.", _syncJobName));
                        //Get any remaining events and Dispose of the EWS Subscription.
                        _exchangeContactModule.GetContactSubscriptionEvents(contactSubscription);
                        // The watermark is read after the last event fetch and before Unsubscribe;
                        // it is saved to the database only by the UpdateEmployee call after this
                        // block.
                        employee.ExchangeContactSyncWatermark = contactSubscription.Watermark;
                        contactSubscription.Unsubscribe();
                    }
                }
                catch (Exception ex)
                {
                    //If anything crazy happens then we wanna unsubscribe to remove the subscription from the Exchange Server.
                    if (contactSubscription != null)
                    {
                        // The subscription is removed from the server on any failure and the
                        // exception is thrown again, so the refresh step and the code after the
                        // if/else are skipped.
                        contactSubscription.Unsubscribe();
                    }
                    throw ex;
                }

                // Reached only when the sync path finished without an exception; its result goes
                // out in the second background message.
                contactIDsToRefresh = _exchangeContactModule.GetContactIDsToUpdate(employee);

            }
            else
            {
                _logger.Trace(string.Format("[OMX] [{0}] The job is no longer enabled. Stopping the job.", _syncJobName));
                //Job Is no longer enabled stop it.
                Stop();
            }

            //set back employee worker values.
            employee.ExchangeContactLastSyncDate = DateTime.Now;
            // Saves the last sync date, in local time unlike the UTC times used for scheduling,
            // together with any watermark set above.
            _employeeService.UpdateEmployee(employee);

            //Do this in the background.
            Task.Run(() =>
            {
                // Both messages are queued on unawaited Task.Run calls, so their relative order
                // and any failure in them do not affect the job result.
                _transportListener.EnqueueMessage(new TransportMessage<RefreshOTContactListMessage>
                {
                    To = AlneBex.ServiceModel.Transport.TransportClientType.OMXWeb,
                    RespondBackTo = Guid.Empty,
                    Message = new RefreshOTContactListMessage() { }
                });
            });
            //Do this in the background.
            Task.Run(() =>
            {
                _transportListener.EnqueueMessage(new TransportMessage<RefreshOTContactsMessage>
                {
                    To = AlneBex.ServiceModel.Transport.TransportClientType.OMXWeb,
                    RespondBackTo = Guid.Empty,
                    Message = new RefreshOTContactsMessage()
                    {
                        contactsToRefresh = contactIDsToRefresh
                    }
                });
            });
            _runtimeTimer.Stop();
            // Also cleared in the any-result callback; this line covers only the normal end of the
            // run.
            IsJobCurrentlyRunning = false;
            if (_logger.IsTraceEnabled)
            {
                // The elapsed time is formatted and logged only when trace logging is enabled.
                _logger.Trace(string.Format("[OMX] [{0}] Contact sync job finished. Elapsed Runtime [{1}]", _syncJobName, _runtimeTimer.Elapsed));
            }
        }
    }
}
