/*
 * Keeps an employee's Exchange calendar folder and the OT appointment store in step in both
 * directions, reaching Exchange through IEWSService and OT through IAppointmentService.
 * Exchange-side changes arrive through a pull subscription whose watermark is kept on the
 * employee. When that watermark cannot be used, a search by last-modified time catches up instead,
 * and each change is routed to add, update or delete an OT appointment. OT-side changes are pushed
 * by calling GetSyncedAndUnsyncedAppointments first, which splits both calendars into linked and
 * unlinked sets and rebuilds the repeating-group cache, and then SyncOTAppointmentsToEWS and
 * UpdateSyncedEWSAppointments. Links are text IDs written onto Exchange items: "OTApt-" plus a
 * schedule ID for single appointments, and "OTRpeatApt-" plus a repeat ID for a series.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using AlroLor.Module.Models;
using Exchange = Microsoft.Exchange.WebServices.Data;
using Common.Logging;
using Microsoft.Exchange.WebServices.Data;
using AlroLor.Module.Services;
using AutoMapper;
using LinqLayer;
using AlroLor.Module.Data_Classes;
using EventType = Microsoft.Exchange.WebServices.Data.EventType;

namespace AlroLor.Module.EWS_Modules
{
    /// <summary>
    /// Both caches below are instance fields read by the public methods, so what those methods do
    /// depends on the cache left by the last GetSyncedAndUnsyncedAppointments call on the same
    /// instance, plus any groups added since by CreateOTRepeatingGroup.
    /// </summary>
    public class ExchangeCalendarModule : IExchangeCalendarModule
    {
        #region EXCHANGE CALENDAR MODULE MEMBERS

        private readonly IMappingEngine _mapper;
        private readonly ILog _logger;
        private readonly IAppointmentService _appointmentService;
        private readonly IEWSService _ewsService;
        /// <summary>
        /// Repeating OT series keyed by ScheduleRepeatID. GetSyncedAndUnsyncedAppointments replaces
        /// it wholesale and CreateOTRepeatingGroup adds to it. Every direct indexer on it throws
        /// KeyNotFoundException when the repeat ID was not loaded, and the callers' try/catch
        /// blocks then log that item as a failure.
        /// </summary>
        private Dictionary<int, RepeatingGroup> _repeatingGroups = new Dictionary<int, RepeatingGroup>();
        /// <summary>
        /// Groups already synced in the current pass. Membership is tested with List.Contains
        /// against the objects stored in _repeatingGroups. Only GetSyncedAndUnsyncedAppointments
        /// clears it, so the same group may be added more than once without changing any Contains
        /// result.
        /// </summary>
        private List<RepeatingGroup> _processed = new List<RepeatingGroup>(); 
        private readonly IRecurrenceEngine _recurrenceEngine;

        #endregion

        #region EXCHANGE CALENDAR MODULE METHODS

        //call this on creation
        public ExchangeCalendarModule(IMappingEngine mapper, ILoggerFactoryAdapter loggerFactory, IAppointmentService appointmenttService, IEWSService ewsService, IRecurrenceEngine recurrenceEngine)
        {
            _mapper = mapper;
            // The logger is named after the runtime type of this instance.
            _logger = loggerFactory.GetLogger(GetType());
            _appointmentService = appointmenttService;
            _ewsService = ewsService;
            _recurrenceEngine = recurrenceEngine;
        }

        /// <summary>
        /// This method creates a pull subscription to sync events on the EWS calendar to OT.
        /// </summary>
        /// <param name="exchangeService"></param>
        /// <param name="calendarFolderToSync"></param>
        /// <param name="employee"></param>
        /// <param name="syncAppointmentsFrom"></param>
        /// <returns></returns>
        public PullSubscription CreateCalendarSyncPullSubscription(ExchangeService exchangeService, FolderId calendarFolderToSync, EmployeeModel employee, DateTime syncAppointmentsFrom, EventType[] eventTypes, ref List<string> processedEWSAppointmentUniqueIDs, ref List<int> deletedIDs)
        {
            _logger.Trace("[OMX] [Calendar Module] Creating calendar pull subscription.");

            PullSubscription calendarSyncSubscription = null;
            try
            {
                // The stored watermark is passed so the subscription resumes after the last pull.
                // The caller's event types limit which kinds of change are reported.
                calendarSyncSubscription = _ewsService.CreatePullSubscription(exchangeService, new List<FolderId>() { calendarFolderToSync }, employee.ExchangeCalendarSyncWaterMark, eventTypes);
            }
            catch (Exception ex)
            {
                // The watermark is cleared on the employee object itself, so a caller that saves
                // the employee afterwards stores the empty value. The missed window is then
                // covered by a search-based catch-up before a fresh subscription is opened below.
                employee.ExchangeCalendarSyncWaterMark = string.Empty;
                _logger.Debug($"[OMX] [Calendar Module] Failed to create pull subscription with current watermark for employee with id = {employee.EmployeeID}. Watermark has been reset. Getting appointments since {employee.ExchangeAppointmentLastSyncDate}.", ex);
                ImportAppointmentsSinceLastSync(employee, syncAppointmentsFrom, exchangeService, calendarFolderToSync, ref processedEWSAppointmentUniqueIDs, ref deletedIDs);
            }

            // This is reached after a failure, and also when the service returned null without
            // throwing. In the null case no catch-up import runs. An empty watermark starts a new
            // subscription that reports only changes from now on.
            if (calendarSyncSubscription == null)
            {
                calendarSyncSubscription = _ewsService.CreatePullSubscription(exchangeService, new List<FolderId>() { calendarFolderToSync }, string.Empty, eventTypes);
            }

            return calendarSyncSubscription;
        }

        /// <summary>
        /// This method processes events that occured on the Exchange calendar since the last time the pull subscription was created and watermark saved.
        /// </summary>
        /// <param name="calendarSyncSubscription"></param>
        /// <param name="employee"></param>
        /// <param name="exchangeService"></param>
        /// <param name="calendarFolderToSync"></param>
        /// <param name="processedEWSAppointmentUniqueIDs"></param>
        /// <param name="deletedIDs"></param>
        public void ProcessCalendarSubscriptionEvents(PullSubscription calendarSyncSubscription, EmployeeModel employee, ExchangeService exchangeService, FolderId calendarFolderToSync, ref List<string> processedEWSAppointmentUniqueIDs, ref List<int> deletedIDs)
        {
            // Pulls the events gathered since the subscription's watermark. An empty list skips
            // processing and its summary log.
            var calendarEventItems = GetCalendarSubscriptionEvents(calendarSyncSubscription);
            if (calendarEventItems.Any())
            {
                _logger.Trace("[Calendar Module] Processing events from Exchange.");
                // Both ref lists are appended to, not replaced, so the caller accumulates IDs
                // across calls.
                ProcessCalendarEvents(calendarEventItems, employee, exchangeService, calendarFolderToSync, ref processedEWSAppointmentUniqueIDs, ref deletedIDs);
            }
        }

        /// <summary>
        /// This method gets events that occured on the EWS calendar folder.
        /// </summary>
        /// <param name="calendarSyncSubscription"></param>
        /// <returns></returns>
        public List<ItemEvent> GetCalendarSubscriptionEvents(Exchange.PullSubscription calendarSyncSubscription)
        {
            _logger.Trace("[Calendar Module] Getting events from Exchange.");
            return _ewsService.GetSubscriptionEvents(calendarSyncSubscription);
        }

        /// <summary>
        /// This methods processed EWS appointment events that occured since the last pull subscription was created.
        /// </summary>
        /// <param name="eventItems"></param>
        /// <param name="employee"></param>
        /// <param name="exchangeService"></param>
        /// <param name="calendarFolderToSync"></param>
        /// <param name="processedEWSAppointmentUniqueIDs"></param>
        /// <param name="deletedIDs"></param>
        private void ProcessCalendarEvents(List<ItemEvent> eventItems, EmployeeModel employee, ExchangeService exchangeService, FolderId calendarFolderToSync, ref List<string> processedEWSAppointmentUniqueIDs, ref List<int> deletedIDs)
        {
            // Counts only events whose handler threw. Events filtered out by date or ignored by
            // type are not counted either way.
            int failed = 0;

            foreach (ItemEvent eventItem in eventItems)
            {
                // Events stamped no later than the employee's last successful sync date are passed
                // over without any action.
                if (eventItem.TimeStamp > employee.ExchangeAppointmentLastSyncDate)
                {
                    try
                    {
                        // Only Created, Modified and Moved events are acted on; any other event
                        // type falls through the switch. Created and Modified are handled without
                        // checking the employee's add and update flags, while Moved checks them.
                        switch (eventItem.EventType)
                        {
                            case EventType.Created:
                                _logger.Trace("[Calendar Module] Created event detected. About to add EWS appointment to OT.");
                                // The Exchange ID is added to processedEWSAppointmentUniqueIDs
                                // only when AddAppointmentToOT does not skip the item as a
                                // duplicate.
                                AddAppointmentToOT(eventItem.ItemId.UniqueId, exchangeService, employee, ref processedEWSAppointmentUniqueIDs);
                                break;
                            case EventType.Modified:
                                _logger.Trace($"[Calendar Module] Modified event detected. About to update linked OT appointment.");
                                // The event timestamp becomes the Exchange change time that
                                // UpdateOTAppointment compares with the OT modified date for
                                // single appointments.
                                UpdateOTAppointment(eventItem.ItemId.UniqueId, employee, eventItem.TimeStamp, exchangeService, ref processedEWSAppointmentUniqueIDs);
                                break;
                            case EventType.Moved:
                                // For a Moved event, ParentFolderId is the destination and
                                // OldParentFolderId the source. A move into the synced folder is
                                // handled as a new appointment and a move out of it as a deletion.
                                // The destination is tested first, so a move between two other
                                // folders does nothing.
                                if (employee.ExchangeAddAppointments && eventItem.ParentFolderId.UniqueId.Equals(calendarFolderToSync.UniqueId))
                                {
                                    _logger.Trace("[Calendar Module] Created event detected. About to add EWS appointment to OT.");
                                    AddAppointmentToOT(eventItem.ItemId.UniqueId, exchangeService, employee, ref processedEWSAppointmentUniqueIDs);
                                }
                                else if (employee.ExchangeDeleteAppointments && eventItem.OldParentFolderId.UniqueId.Equals(calendarFolderToSync.UniqueId))
                                {
                                    _logger.Trace("[Calendar Module] Deleted event detected. About to remove linked OT appointment.");
                                    DeleteOTAppointment(eventItem.ItemId.UniqueId, eventItem.TimeStamp, exchangeService, ref deletedIDs);
                                }
                                break;
                        }
                    }
                    catch (Exception ex)
                    {
                        // Any exception for one event is logged and counted, and the loop carries
                        // on with the remaining events.
                        _logger.Debug($"[OMX] [Calendar Module] Failed to process Exchange Appointment with unique id = {(eventItem.EventType == EventType.Moved && eventItem.OldParentFolderId.Equals(calendarFolderToSync) ? eventItem.OldItemId.UniqueId : eventItem.ItemId.UniqueId)}", ex);

                        failed++;
                    }
                }
            }

            // The total is the size of both ref lists after this pass, so it includes any IDs they
            // already held when the method was called.
            int processed = processedEWSAppointmentUniqueIDs.Count() + deletedIDs.Count();
            _logger.Trace($"[OMX] [Calendar Module] Processed {processed.ToString()} Exchange appointment(s). Failed to process {failed.ToString()} Exchange appointment(s)");
        }

        /// <summary>
        /// This method finds all EWS appointments that have been added or modified during the time OMX is down. It determines if the appointment has
        /// been synced and migrated the appointment to OT or updates the matching OT appointment.
        /// </summary>
        /// <param name="employee"></param>
        /// <param name="syncAppointmentsFrom"></param>
        /// <param name="exchangeService"></param>
        /// <param name="calendarFolderToSync"></param>
        /// <param name="processedEWSAppointmentUniqueIDs"></param>
        /// <param name="deletedIDs"></param>
        private void ImportAppointmentsSinceLastSync(EmployeeModel employee, DateTime syncAppointmentsFrom, ExchangeService exchangeService, FolderId calendarFolderToSync, ref List<string> processedEWSAppointmentUniqueIDs, ref List<int> deletedIDs)
        {
            // With no previous successful sync date there is no window to catch up on, so nothing
            // is searched.
            if (employee.ExchangeAppointmentLastSyncDate == OMXUtility.nullDate)
            {
                _logger.Trace("[OMX] [Calendar Module] Last successful calendar sync date is null. Nothing to catch up on.");
                return;
            }

            // totalAppointmentsToProcess sums the search results. failedToProcess counts only
            // searches that threw, since per-item failures below are logged but not counted.
            var totalAppointmentsToProcess = 0;
            var failedToProcess = 0;

            if (employee.ExchangeAddAppointments || employee.ExchangeUpdateAppointments)
            {
                _logger.Trace("[OMX] [Calendar Module] Getting all appointments from Exchange whose last modified time is greater than the last successful sync date.");
                try
                {
                    // The two lower bounds are joined with And, so the effective bound is the
                    // later of syncAppointmentsFrom and the last sync date. If the sync window
                    // starts before the last sync, only items modified since the last sync come
                    // back.
                    var startDateFilter = new Exchange.SearchFilter.IsGreaterThanOrEqualTo(ItemSchema.LastModifiedTime, syncAppointmentsFrom);
                    var lastSyncDateFilter = new Exchange.SearchFilter.IsGreaterThanOrEqualTo(ItemSchema.LastModifiedTime, employee.ExchangeAppointmentLastSyncDate);
                    var searchFilterCollection = new Exchange.SearchFilter.SearchFilterCollection(LogicalOperator.And, new [] { startDateFilter, lastSyncDateFilter });

                    // Results come from the synced folder, and each one is matched to OT through
                    // its OTLinkID.
                    List<EWSAppointmentModel> searchResultItems = _ewsService.GetEWSAppointments(exchangeService, calendarFolderToSync, searchFilterCollection);
                    totalAppointmentsToProcess += searchResultItems.Count();
                    foreach (EWSAppointmentModel ewsAppointment in searchResultItems)
                    {
                        try
                        {
                            // A linked OT record decides between update and add. An existing match
                            // is updated only when updates are enabled, and a missing one is added
                            // only when adds are enabled. When the relevant flag is off, the item
                            // is left alone.
                            AppointmentModel matchingOTAppointment = FindOTAppointmentMatchWithExternalID(ewsAppointment.OTLinkID);
                            if (matchingOTAppointment != null && employee.ExchangeUpdateAppointments)
                            {
                                UpdateOTAppointment(ewsAppointment.UniqueID, employee, ewsAppointment.LastModifiedTime, exchangeService, ref processedEWSAppointmentUniqueIDs);
                            }
                            else if (matchingOTAppointment == null && employee.ExchangeAddAppointments)
                            {
                                AddAppointmentToOT(ewsAppointment.UniqueID, exchangeService, employee, ref processedEWSAppointmentUniqueIDs);
                            }
                        }
                        catch (Exception ex)
                        {
                            // A failure on one item is logged and the loop moves on to the next
                            // search result.
                            _logger.Debug($"[Calendar Module] Failed to import EWS appointment with ID: {ewsAppointment.UniqueID} to OT.", ex);
                        }
                    }
                }
                catch (Exception ex)
                {
                    _logger.Debug("[OMX] [Calendar Module] Failed to get appointment items since last sync.", ex);
                    failedToProcess += 1;
                }
            }


            if (employee.ExchangeDeleteAppointments)
            {
                _logger.Trace("[OMX] [Calendar Module] Getting all deleted appointments from Exchange whose last modified time is greater than the last successful sync date.");
                try
                {
                    // Deleted appointments are searched in the Deleted Items folder by
                    // last-modified time alone, without the syncAppointmentsFrom bound used above.
                    var lastSyncDateFilter = new Exchange.SearchFilter.IsGreaterThanOrEqualTo(ItemSchema.LastModifiedTime, employee.ExchangeAppointmentLastSyncDate);
                    List<EWSAppointmentModel> searchResultItems = _ewsService.GetEWSAppointments(exchangeService, WellKnownFolderName.DeletedItems, lastSyncDateFilter);
                    totalAppointmentsToProcess += searchResultItems.Count();
                    foreach (EWSAppointmentModel appointment in searchResultItems)
                    {
                        try
                        {
                            // Each deleted item's own last-modified time is passed as the Exchange
                            // change time. DeleteOTAppointment compares it with the OT
                            // modification date for single appointments only.
                            DeleteOTAppointment(appointment.UniqueID, appointment.LastModifiedTime, exchangeService, ref deletedIDs);
                        }
                        catch (Exception ex)
                        {
                            _logger.Debug($"[Calendar Module] Failed to delete matching OT appointment for EWS appointment with ID: {appointment.UniqueID}.", ex);
                        }
                    }
                }
                catch (Exception ex)
                {
                    _logger.Debug("[OMX] [Calendar Module] Failed to get deleted contact items since last sync.", ex);
                    failedToProcess += 1;
                }
            }

            _logger.Trace($"[OMX] [Calendar Module] Import appointments since last sync completed. Failed to process {failedToProcess.ToString()} Exchange appointments(s) out of {totalAppointmentsToProcess.ToString()} Exchange appointment(s)");
        }

        /// <summary>
        /// This method syncs OT appointments that have not been synced to EWS with EWS.
        /// </summary>
        /// <param name="exchangeService"></param>
        /// <param name="employee"></param>
        /// <param name="calendarFolderToSync"></param>
        /// <param name="orphanEWSAppointments">EWS appointments that have no matching OT appointment</param>
        /// <param name="unsyncedOTAppointments">OT appointments that need to be synced to EWS</param>
        public void SyncOTAppointmentsToEWS(ExchangeService exchangeService, EmployeeModel employee, FolderId calendarFolderToSync, List<EWSAppointmentModel> orphanEWSAppointments, List<AppointmentModel> unsyncedOTAppointments)
        {
            // Each OT appointment with no linked Exchange item is either matched by content to an
            // unlinked Exchange item or created in Exchange. A matched Exchange item is removed
            // from orphanEWSAppointments, which is the caller's own list, so what remains there
            // afterwards has no OT counterpart.
            foreach (AppointmentModel otAppointment in unsyncedOTAppointments)
            {
                try
                {
                    AppointmentModel otApt = otAppointment;
                    var isOTAppointmentRepeating = IsOTAppointmentRepeating(otApt);
                    // Once one occurrence has pushed its whole group, the series' other
                    // occurrences land here and are skipped.
                    if (isOTAppointmentRepeating && IsRepeatingOTAppointmentProcessed(otApt))
                    {
                        _logger.Trace($"[OMX] [Calendar Module] The OT repeat series with repeat ID = {otApt.ScheduleRepeatID} has already been processed. Skipping.");
                        continue;
                    }

                    var matchingEWSAppointment = FindEWSAppointmentMatch(otApt, orphanEWSAppointments, employee);
                    if (matchingEWSAppointment == null)
                    {
                        _logger.Trace("[OMX] [Calendar Module] No EWS match found, importing OT appointment to EWS.");
                        if (isOTAppointmentRepeating)
                        {
                            _logger.Trace("[OMX] [Calendar Module] The OT appointment is part of a repeating series.");
                            // The group is marked processed before the Exchange call, so even if
                            // the create throws, the rest of the series is skipped in this pass.
                            _processed.Add(_repeatingGroups[otApt.ScheduleRepeatID]);
                            _ewsService.CreateNewEWSAppointmentSeries(exchangeService, calendarFolderToSync, _repeatingGroups[otApt.ScheduleRepeatID]);
                        }
                        else
                        {
                            _logger.Trace("[OMX] [Calendar Module] The OT appointment is a single appointment.");
                            // A single OT appointment is created in the sync folder from the OT
                            // model.
                            _ewsService.CreateNewEWSAppointment(exchangeService, calendarFolderToSync, otApt, OMXUtility.AppointmentType.OTAppointmentModel);
                        }
                    }
                    else
                    {
                        _logger.Trace("[OMX] [Calendar Module] The OT appointment was found to match to an appointment in EWS.");
                        // If the OT modified date is judged greater, OT wins. Otherwise Exchange
                        // wins only when the employee allows updates; with updates off, neither
                        // side is changed.
                        bool isOTAppointmentModifiedByGreaterDate = OMXUtility.IsDate1Greater(otApt.ModifiedDate, matchingEWSAppointment.LastModifiedTime);
                        if (isOTAppointmentModifiedByGreaterDate)
                        {
                            _logger.Trace("[OMX] [Calendar Module] The OT appointment has the latest changes.");
                            // A repeating OT appointment matched to a single Exchange item is
                            // pushed as a single update, not as a series.
                            if (isOTAppointmentRepeating && matchingEWSAppointment.AppointmentType != AppointmentType.Single)
                            {
                                _logger.Trace($"[OMX] [Calendar Module] The OT appointment is part of a repeating series. Will update the matching EWS repeating series.");
                                _processed.Add(_repeatingGroups[otApt.ScheduleRepeatID]);
                                _ewsService.UpdateEWSAppointmentSeries(exchangeService, calendarFolderToSync, _repeatingGroups[otApt.ScheduleRepeatID], matchingEWSAppointment.UniqueID);
                            }
                            else
                            {
                                _logger.Trace("[OMX] [Calendar Module] The OT appointment is a single appointment. Will update the matching EWS appointment.");
                                _ewsService.UpdateEWSAppointment(exchangeService, calendarFolderToSync, matchingEWSAppointment.UniqueID, otApt);
                            }
                        }
                        else if (employee.ExchangeUpdateAppointments && !isOTAppointmentModifiedByGreaterDate)
                        {
                            _logger.Trace("[OMX] [Calendar Module] The matching EWS appointment has the latest changes. Will update the OT appointment.");
                            // Writing the OT link ID onto the Exchange item turns the content
                            // match into a stored link before OT is overwritten from Exchange.
                            _ewsService.SetEWSAppointmentOTLinkID(exchangeService, matchingEWSAppointment.UniqueID, otApt.OTLinkID);
                            _appointmentService.UpdateAppointment(otApt.ScheduleID, matchingEWSAppointment, OMXUtility.AppointmentType.EWSAppointmentModel);
                        }

                        // The match is removed in every matched case, including when neither side
                        // changed, so it is not later handled as an orphan.
                        orphanEWSAppointments.Remove(matchingEWSAppointment);
                    }
                }
                catch (Exception ex)
                {
                    // Any exception is logged against this OT appointment, and the loop continues
                    // with the next one.
                    _logger.Debug($"[Calendar Module] Failed to sync OT appointment with ID: {otAppointment.ScheduleID} to Exchange.", ex);
                }
            }

            // Whatever stayed unmatched goes to ProcessEWSOrphans, which may delete it from
            // Exchange or import it into OT.
            if (orphanEWSAppointments.Any())
            {
                _logger.Trace("[Task Module] Orphans found. Processing EWS orphans.");
                ProcessEWSOrphans(exchangeService, employee, orphanEWSAppointments);
            }
        }

        /// <summary>
        /// This method either add the EWS orphans to OT or deletes them from EWS.
        /// </summary>
        /// <param name="exchangeService"></param>
        /// <param name="employee"></param>
        /// <param name="orphanEWSAppointments"></param>
        private void ProcessEWSOrphans(ExchangeService exchangeService, EmployeeModel employee, List<EWSAppointmentModel> orphanEWSAppointments)
        {
            int imported = 0;
            int deleted = 0;
            // Receives the IDs that AddAppointmentToOT records; the list is local to this method.
            List<string> x = new List<string>();

            foreach (EWSAppointmentModel ewsAppointment in orphanEWSAppointments)
            {
                try
                {
                    // Items with a non-blank OTLinkID are deleted from Exchange and counted. Blank
                    // ones are imported and counted when the employee allows adds, and otherwise
                    // left untouched.
                    if (!string.IsNullOrWhiteSpace(ewsAppointment.OTLinkID))
                    {
                        _ewsService.DeleteEWSAppointment(exchangeService, ewsAppointment.UniqueID);
                        deleted++;
                    }
                    else if (employee.ExchangeAddAppointments && string.IsNullOrWhiteSpace(ewsAppointment.OTLinkID))
                    {
                        AddAppointmentToOT(ewsAppointment.UniqueID, exchangeService, employee, ref x);
                        imported++;
                    }
                }
                catch (Exception ex)
                {
                    // One orphan's failure is logged and does not stop the others. A failed item
                    // is counted in neither total.
                    _logger.Debug($"[OMX] [Calendar Module] Failed to process Exchange Appointment with unique id = {ewsAppointment.UniqueID}", ex);
                }
            }

            _logger.Trace($"[OMX] [Calendar Module] Added {imported} unlinked Exchange appointment(s) to VELVINIX and deleted {deleted} appointments from EWS out of {orphanEWSAppointments.Count()} EWS orphan appointments(s)");
        }

        /// <summary>
        /// This method updates the EWS appointments that are linked to OT appointments with changes that may have been made to the OT appointments since the last sync.
        /// </summary>
        /// <param name="exchangeService"></param>
        /// <param name="calendarFolderToSync"></param>
        /// <param name="unProcessedSyncedExchangeAppointments">Synced EWS appointments with changes that need to be pushed to EWS</param>
        /// <param name="syncedOTAppointments">Synced OT appointments</param>
        public void UpdateSyncedEWSAppointments(ExchangeService exchangeService, FolderId calendarFolderToSync, List<EWSAppointmentModel> unProcessedSyncedExchangeAppointments, List<AppointmentModel> syncedOTAppointments)
        {
            // Walks OT appointments already linked to Exchange and pushes OT-side changes. Handled
            // Exchange items are removed from unProcessedSyncedExchangeAppointments, the caller's
            // list, as the loop goes.
            foreach (AppointmentModel otAppointment in syncedOTAppointments)
            {
                try
                {
                    bool isOTAppointmentRepeating = IsOTAppointmentRepeating(otAppointment);
                    if (isOTAppointmentRepeating && IsRepeatingOTAppointmentProcessed(otAppointment))
                    {
                        _logger.Trace($"[OMX] [Calendar Module] The OT repeat series with repeat ID = {otAppointment.ScheduleRepeatID} has already been processed. Skipping.");
                        continue;
                    }

                    // Linked items are found by exact OTLinkID equality, and the first one in list
                    // order wins.
                    EWSAppointmentModel matchingEWSAppointment = unProcessedSyncedExchangeAppointments.FirstOrDefault(x => x.OTLinkID == otAppointment.OTLinkID);
                    if (matchingEWSAppointment != null)
                    {
                        _logger.Trace("[OMX] [Calendar Module] EWS match found, updating EWS appointment with matching OT appointment.");
                        unProcessedSyncedExchangeAppointments.Remove(matchingEWSAppointment);
                        // A repeating OT appointment paired with a single Exchange item takes the
                        // single-appointment path below.
                        if (isOTAppointmentRepeating && matchingEWSAppointment.AppointmentType != AppointmentType.Single)
                        {
                            _logger.Trace("[OMX] [Calendar Module] The OT appointment is a repeating series.");
                            // The occurrence's master is fetched and its occurrence count is
                            // filled from the folder, so it can be compared with the OT recurrence
                            // model.
                            EWSAppointmentModel ewsMasterAppointment = _ewsService.GetEWSMasterAppointment(exchangeService, matchingEWSAppointment.UniqueID);
                            ewsMasterAppointment.NumberOfOccurrences = _ewsService.GetNumberOfOccurrences(exchangeService, calendarFolderToSync, ewsMasterAppointment.UniqueID);
                            // The group is marked processed as soon as it is found and before the
                            // comparison, so other occurrences are skipped whether or not an
                            // update is needed.
                            RepeatingGroup otRepeatingGroup = _repeatingGroups[otAppointment.ScheduleRepeatID];
                            _processed.Add(otRepeatingGroup);
                            // Every remaining item that carries the same series link ID is
                            // dropped, so no other occurrence of this series is matched again.
                            unProcessedSyncedExchangeAppointments.RemoveAll(x => x.OTLinkID == ewsMasterAppointment.OTLinkID);
                            // The series is pushed when any of three things differ: the OT master
                            // was modified after the Exchange master, the occurrence counts
                            // differ, or the deleted-occurrence counts differ (a null list counts
                            // as zero). For example, 10 OT occurrences against 9 in Exchange
                            // triggers an update even if the dates favour Exchange.
                            if (otRepeatingGroup.Master.ModifiedAt > ewsMasterAppointment.LastModifiedTime
                                || otRepeatingGroup.RecurrenceModel.Occurrences != ewsMasterAppointment.NumberOfOccurrences
                                || otRepeatingGroup.RecurrenceModel.DeletedOccurrences != (ewsMasterAppointment.DeletedOccurrences != null ? ewsMasterAppointment.DeletedOccurrences.Count : 0))
                            {
                                _logger.Trace($"[OMX] [Calendar Module] The OT repeating series has been found to be modified more than the EWS repeating series. Updating the matching EWS repeating series.");
                                _ewsService.UpdateEWSAppointmentSeries(exchangeService, calendarFolderToSync, otRepeatingGroup, ewsMasterAppointment.UniqueID);
                            }
                        }
                        else
                        {
                            _logger.Trace("[OMX] [Calendar Module] The OT appointment is a single appointment.");
                            // A single appointment is pushed only when the OT modified date is
                            // judged later than the Exchange one.
                            if (OMXUtility.IsDate1Greater(otAppointment.ModifiedDate, matchingEWSAppointment.LastModifiedTime))
                            {
                                _ewsService.UpdateEWSAppointment(exchangeService, calendarFolderToSync, matchingEWSAppointment.UniqueID, otAppointment);
                            }
                        }
                    }
                    else
                    {
                        // With no link match, a repeating OT appointment may still be linked
                        // through its own schedule ID on a single Exchange item, because single
                        // appointments are linked as "OTApt-" plus ScheduleID. That case means the
                        // OT appointment has become a series.
                        EWSAppointmentModel matchingMasterEWSAppointment = unProcessedSyncedExchangeAppointments.FirstOrDefault(x => x.OTLinkID == $"OTApt-{otAppointment.ScheduleID}" && x.AppointmentType == AppointmentType.Single);
                        if (isOTAppointmentRepeating && matchingMasterEWSAppointment != null)
                        {
                            _logger.Trace("[OMX] [Calendar Module] The OT appointment was originally a single appointment but has been made into a repeating series. Converting the matching EWS appointment into a repeating series as well.");
                            _processed.Add(_repeatingGroups[otAppointment.ScheduleRepeatID]);
                            unProcessedSyncedExchangeAppointments.Remove(matchingMasterEWSAppointment);
                            // The single Exchange item is deleted, and the whole OT group is
                            // created as a new Exchange series.
                            _ewsService.DeleteEWSAppointment(exchangeService, matchingMasterEWSAppointment.UniqueID);
                            _ewsService.CreateNewEWSAppointmentSeries(exchangeService, calendarFolderToSync, _repeatingGroups[otAppointment.ScheduleRepeatID]);
                        }
                        else if (isOTAppointmentRepeating && matchingMasterEWSAppointment == null)
                        {
                            _logger.Trace("[OMX] [Calendar Module] No EWS match found, but the OT appointment was changed to a repeating appointment. Skipping for now until we can find the appointment in the series that is matched to an EWS appointment.");
                        }
                        else
                        {
                            // This branch also covers appointments whose group has no recurrence
                            // model, since IsOTAppointmentRepeating is false for them. They are
                            // created in Exchange as single items.
                            _logger.Trace($"[OMX] [Calendar Module] The OT appointment could not be matched to an EWS appointment. Assuming the EWS appointment is deleted. Importing OT apppointment with start date: {otAppointment.ScheduleBegin} to EWS");
                            _ewsService.CreateNewEWSAppointment(exchangeService, calendarFolderToSync, otAppointment, OMXUtility.AppointmentType.OTAppointmentModel);
                        }
                    }
                }
                catch (Exception ex)
                {
                    // The exception is logged and the next OT appointment is processed.
                    _logger.Debug($"[Calendar Module] Failed to update OT appointment with ID: {otAppointment.ScheduleID} to Exchange.", ex);
                }
            }
        }

        /// <summary>
        /// This method adds the EWS appointment to OT as a single appointment or repeating series.
        /// if the EWS appointment is part of a repeating series and it is the last occurrence the repeating series will be converted to a single appointment instead.
        /// </summary>
        /// <param name="ewsUniqueID"></param>
        /// <param name="exchangeService"></param>
        /// <param name="employee"></param>
        /// <param name="processedEWSAppointmentUniqueIDs"></param>
        private void AddAppointmentToOT(string ewsUniqueID, ExchangeService exchangeService, EmployeeModel employee, ref List<string> processedEWSAppointmentUniqueIDs)
        {
            var ewsAppointment = _ewsService.GetEWSAppointment(exchangeService, ewsUniqueID);
            EWSAppointmentModel ewsMasterAppointment;

            // The name used for the duplicate check is the text after the first '~', passed
            // through StripStatus and trimmed. "Acme~Review" yields "Review", and a subject with
            // no '~' is used whole. The length test always holds when '~' is found, so a trailing
            // '~' gives an empty name.
            var separatorIndex = ewsAppointment.Subject.IndexOf("~");
            var externalcontactname = separatorIndex > -1 && ewsAppointment.Subject.Length >= (separatorIndex + 1) ? ewsAppointment.Subject.Substring(separatorIndex + 1) : ewsAppointment.Subject;
            externalcontactname = OMXUtility.StripStatus(externalcontactname).Trim();

            // IsAppointmentAvailable is false when OT already holds an appointment for this
            // employee with that display text and the exact start and end. In that case the item
            // is not imported a second time.
            if (IsAppointmentAvailable(externalcontactname, ewsAppointment.Start, ewsAppointment.End, employee.EmployeeID))
            {
                _logger.Trace($"[OMX] [Calendar Module] EWS appointment with start date: {ewsAppointment.Start} is available to import.");
                // The contact for the new OT appointment is the text before '~', taken from
                // GetAppointmentDetailsBySubject, not the name used in the duplicate check.
                AppointmentDetails otappointmentDetails = GetAppointmentDetailsBySubject(ewsAppointment.Subject);
                // An OT appointment is created up front. The branches below either fill it in or,
                // for a genuine series, delete it again and build a repeating group instead.
                int newOTAppointmentID = _appointmentService.CreateAppointment(employee, otappointmentDetails.Contact);

                if (ewsAppointment.AppointmentType != AppointmentType.Single)
                {
                    _logger.Trace("[OMX] [Calendar Module] EWS appointment to import is part of a repeating series.");
                    ewsMasterAppointment = _ewsService.GetEWSMasterAppointment(exchangeService, ewsUniqueID);
                    // The occurrence count is read from the employee's configured sync folder, not
                    // from a folder passed in by the caller.
                    ewsMasterAppointment.NumberOfOccurrences = _ewsService.GetNumberOfOccurrences(exchangeService, employee.ExchangeCalendarFolderToSync, ewsMasterAppointment.UniqueID);
                    // Exceptions are read once and shared by the single-occurrence test and
                    // whichever import path follows.
                    var ewsRecurrenceExceptions = _ewsService.GetEWSRecurrenceExceptionsWithUniqueID(exchangeService, ewsMasterAppointment.UniqueID);

                    // A series that has an end and only one undeleted occurrence left is brought
                    // over as a single appointment; see IsSingleOccurrence.
                    if (!IsSingleOccurrence(exchangeService, ewsMasterAppointment, ewsRecurrenceExceptions))
                    {
                        _logger.Trace("[OMX] [Calendar Module] Creating repeating group in OT.");
                        // The placeholder created above is removed before the repeating group is
                        // built from the Exchange master and its exceptions.
                        _appointmentService.DeleteAppointment(newOTAppointmentID);
                        CreateOTRepeatingGroup(exchangeService, employee, otappointmentDetails.Contact, ewsMasterAppointment, ewsRecurrenceExceptions);
                    }
                    else
                    {
                        _logger.Trace("[OMX] [Calendar Module] EWS appointment to import is the last appointment in the series. Will convert the series into a single appointment.");
                        // The placeholder OT appointment becomes the single appointment that
                        // stands in for the last remaining occurrence.
                        ConvertEWSRecurrenceToSingleAppointment(exchangeService, employee, newOTAppointmentID, ewsMasterAppointment, ewsRecurrenceExceptions);
                    }
                }
                else
                {
                    _logger.Trace("[OMX] [Calendar Module] EWS appointment to import is single occurring appointment.");
                    // The placeholder is filled from this item and linked to it.
                    CreateSingleOTAppointment(exchangeService, newOTAppointmentID, ewsAppointment);
                }

                // The ID is recorded only on a successful import; a skipped duplicate does not add
                // it.
                processedEWSAppointmentUniqueIDs.Add(ewsAppointment.UniqueID);
            }
            else
            {
                _logger.Trace($"[OMX] [Calendar Module] Exchange appointment with date and start time = {ewsAppointment.Start} could not be added becuase it would create a duplicate. Skipping add.");
            }
        }

        /// <summary>
        /// This method migrates the EWS single appointment to OT and create a ot link ID for future look up and matching.
        /// </summary>
        /// <param name="exchangeService"></param>
        /// <param name="newApptID"></param>
        /// <param name="ewsAppointment"></param>
        private void CreateSingleOTAppointment(ExchangeService exchangeService, int newApptID, EWSAppointmentModel ewsAppointment)
        {
            _logger.Trace("[Calendar Module] Creating single OT appointment.");
            // The link ID is set on the model and on the Exchange item before OT is filled from
            // the model's fields.
            var otLinkID = $"OTApt-{newApptID}";
            ewsAppointment.OTLinkID = otLinkID;
            _ewsService.SetEWSAppointmentOTLinkID(exchangeService, ewsAppointment.UniqueID, otLinkID);
            _appointmentService.UpdateAppointment(newApptID, ewsAppointment, OMXUtility.AppointmentType.EWSAppointmentModel);
        }

        /// <summary>
        /// This method migrates the EWS recurring appointment to OT as a repeating group and create a ot link ID for future look up and matching.
        /// </summary>
        /// <param name="exchangeService"></param>
        /// <param name="employee"></param>
        /// <param name="contactName"></param>
        /// <param name="ewsMasterAppointment"></param>
        /// <param name="ewsExceptions"></param>
        private void CreateOTRepeatingGroup(ExchangeService exchangeService, EmployeeModel employee, string contactName, EWSAppointmentModel ewsMasterAppointment, List<EWSRecurrenceException> ewsExceptions)
        {
            _logger.Trace("[Calendar Module] Creating OT reapeting group.");
            // The repeat record is created first because its generated fldScheduleRepeatID forms
            // the series link ID, "OTRpeatApt-" plus that ID.
            tblScheduleRepeat repeat = _appointmentService.CreateRepeatRecord();
            var otLinkID = $"OTRpeatApt-{repeat.fldScheduleRepeatID}";
            ewsMasterAppointment.OTLinkID = otLinkID;
            _ewsService.SetEWSAppointmentOTLinkID(exchangeService, ewsMasterAppointment.UniqueID, otLinkID);
            RepeatingGroup otRepeatingGroup = _appointmentService.CreateRepeatingOTAppointments(employee, contactName, repeat, ewsMasterAppointment, ewsExceptions);
            // Registering the group and marking it processed lets later handling of other
            // occurrences in the same pass skip this series. Dictionary.Add throws if that repeat
            // ID is already a key.
            _repeatingGroups.Add(repeat.fldScheduleRepeatID, otRepeatingGroup);
            _processed.Add(otRepeatingGroup);
        }

        /// <summary>
        /// This method migrates the EWS repeating appointment series to OT as a single appointment. This happens when the EWS appointment series only has one remaining occurrence.
        /// </summary>
        /// <param name="exchangeService"></param>
        /// <param name="employee"></param>
        /// <param name="newOTAppointmentID"></param>
        /// <param name="ewsMasterAppointment"></param>
        /// <param name="ewsExceptions"></param>
        private void ConvertEWSRecurrenceToSingleAppointment(ExchangeService exchangeService, EmployeeModel employee, int newOTAppointmentID, EWSAppointmentModel ewsMasterAppointment, List<EWSRecurrenceException> ewsExceptions)
        {
            _logger.Trace("[Calendar Module] Converting EWS recurring appointment to single appointment.");
            // The remaining occurrence is read before the master is deleted, because deleting a
            // recurring master in Exchange removes its occurrences too.
            EWSAppointmentModel singleOccurrence = _ewsService.GetLastRemainingOccurrence(ewsMasterAppointment, ewsExceptions, exchangeService, employee.ExchangeCalendarFolderToSync);
            _ewsService.DeleteEWSAppointment(exchangeService, ewsMasterAppointment.UniqueID);
            // The new single item is created in the employee's sync folder, then reread by its new
            // unique ID so the link is stamped on the stored item.
            var uniqueID = _ewsService.CreateNewEWSAppointment(exchangeService, employee.ExchangeCalendarFolderToSync, singleOccurrence, OMXUtility.AppointmentType.EWSAppointmentModel);
            var newEWSAppointment = _ewsService.GetEWSAppointment(exchangeService, uniqueID);
            CreateSingleOTAppointment(exchangeService, newOTAppointmentID, newEWSAppointment);
        }

        /// <summary>
        /// This method updates the OT appointment(s) with changes made to the EWS appointment. The OT appointment(s) is also updated if the EWS appointment has been the source of modification.
        /// </summary>
        /// <param name="ewsUniqueID"></param>
        /// <param name="employee"></param>
        /// <param name="exchangeModifiedDate"></param>
        /// <param name="exchangeService"></param>
        /// <param name="processedEWSAppointmentUniqueIDs"></param>
        private void UpdateOTAppointment(string ewsUniqueID, EmployeeModel employee, DateTime exchangeModifiedDate, ExchangeService exchangeService, ref List<string> processedEWSAppointmentUniqueIDs)
        {
            _logger.Trace("[Calendar Module] Updating OT appointment.");
            // The linked OT ID is parsed from the Exchange item's OTLinkID. The prefix decides
            // whether that number is a repeat ID or a schedule ID.
            var ewsAppointment = _ewsService.GetEWSAppointment(exchangeService, ewsUniqueID);
            int appointmentID = OMXUtility.GetOTIDFromLinkID(ewsAppointment.OTLinkID);
            AppointmentModel otAppointment;
            if (ewsAppointment.OTLinkID.Contains("OTRpeatApt-"))
            {
                otAppointment = _appointmentService.GetAppointment(x => x.ScheduleRepeatID == appointmentID);
            }
            else
            {
                otAppointment = _appointmentService.GetAppointment(x => x.ScheduleID == appointmentID);
            }

            // With no OT record for the link ID, nothing is updated and the Exchange ID is not
            // recorded.
            if (otAppointment != null)
            {
                // If this series was already handled in this pass, the occurrence stops here, and
                // its ID is not added to processedEWSAppointmentUniqueIDs.
                if (IsOTAppointmentRepeating(otAppointment) && IsRepeatingOTAppointmentProcessed(otAppointment))
                {
                    _logger.Trace($"[OMX] [Calendar Module] Repeat appointment with repeat id {otAppointment.ScheduleRepeatID} has already been processed.");
                    return;
                }

                if (ewsAppointment.AppointmentType != AppointmentType.Single)
                {
                    _logger.Trace("[OMX] [Calendar Module] Appointment identified as a repeat appointment.");
                    EWSAppointmentModel ewsMasterAppointment = _ewsService.GetEWSMasterAppointment(exchangeService, ewsUniqueID);
                    // The group is looked up without a ContainsKey check. A repeat ID that was not
                    // loaded throws KeyNotFoundException, which the caller logs as a failed item.
                    RepeatingGroup repeatingGroup = _repeatingGroups[otAppointment.ScheduleRepeatID];
                    RecurrenceModel recurrenceModel = repeatingGroup.RecurrenceModel;
                    // A null RecurrenceModel means the OT series could not be modelled. The model
                    // is rebuilt from the Exchange appointment, but only if the OT events pass
                    // IsValidRepeatingGroup.
                    if (recurrenceModel == null)
                    {
                        _logger.Trace("[OMX] [Calendar Module] The recurrence model for the OT repeating series could no longer be determined. Will try to recreate the recurrence model.");
                        if (!IsValidRepeatingGroup(repeatingGroup))
                        {
                            _logger.Trace($"[OMX] [Calendar Module] The recurrence model could no longer be determined. Skpping sync of repeating series with repeat id {otAppointment.ScheduleRepeatID}.");
                            return;
                        }
                        recurrenceModel = OMXUtility.GetOTRecurrenceModel(ewsAppointment);
                        // The rebuilt model is anchored at its pattern start date combined with
                        // its time of day, bound to the group's existing events, and then set on
                        // the group.
                        recurrenceModel.Initialize(recurrenceModel.PatternStart.Time(recurrenceModel.TimeOfDay), recurrenceModel.Duration, repeatingGroup.Events);
                        repeatingGroup.SetModel(recurrenceModel);
                    }
                    else if (!OMXUtility.IsRecurrenceMatch(repeatingGroup.RecurrenceModel, ewsMasterAppointment.Recurrence, ewsMasterAppointment.FirstOccurrence, (int)ewsMasterAppointment.Duration.TotalMinutes))
                    {
                        _logger.Trace("[OMX] [Calendar Module] The recurrence models for the EWS repeating series and the OT repeating series no longer match. Deleting the EWS repeating series and syncing the OT repeating series to Exchange.");
                        _ewsService.DeleteEWSAppointment(exchangeService, ewsMasterAppointment.UniqueID);
                        var ewsMasterAppointmentUniqueID = _ewsService.CreateNewEWSAppointmentSeries(exchangeService, new FolderId(employee.ExchangeCalendarFolderToSync), repeatingGroup);
                        ewsMasterAppointment = _ewsService.GetEWSMasterAppointment(exchangeService, ewsMasterAppointmentUniqueID);
                    }
                    // The group is marked processed here, after any rebuild or re-creation above,
                    // so later occurrences of this series stop at the earlier check.
                    _processed.Add(repeatingGroup);

                    DateTime otModifiedDate = repeatingGroup.Master.ModifiedAt;
                    // Exceptions are read from whichever master is current after the branches
                    // above, which may be the newly created series.
                    List<EWSRecurrenceException> ewsExceptions = _ewsService.GetEWSRecurrenceExceptionsWithUniqueID(exchangeService, ewsMasterAppointment.UniqueID);
                    // The OT group is refreshed from Exchange when any of these hold: the changed
                    // occurrence is newer than the OT master, the occurrence counts differ, the
                    // deleted-occurrence counts differ (null counts as zero), or the series has no
                    // end and the OT master was last modified on an earlier calendar day. A no-end
                    // series whose OT master changed the day before therefore refreshes today.
                    if (ewsAppointment.LastModifiedTime > otModifiedDate
                        || ewsMasterAppointment.NumberOfOccurrences != repeatingGroup.RecurrenceModel.Occurrences
                        || (ewsMasterAppointment.DeletedOccurrences != null ? ewsMasterAppointment.DeletedOccurrences.Count : 0) != repeatingGroup.RecurrenceModel.DeletedOccurrences
                        || (!ewsMasterAppointment.Recurrence.HasEnd && (DateTime.Now.Date.Subtract(otModifiedDate.Date).TotalDays >= 1)))
                    {
                        _logger.Trace("[OMX] [Calendar Module] The EWS repeating series has been found to be modified more than the OT repeating series. Updating the matching OT repeating series.");
                        // The contact passed to the OT update is the text before '~' in the
                        // master's subject.
                        AppointmentDetails otappointmentDetails = GetAppointmentDetailsBySubject(ewsMasterAppointment.Subject);
                        _appointmentService.UpdateRepeatingGroup(exchangeService, employee, otappointmentDetails.Contact, repeatingGroup, ewsMasterAppointment, ewsExceptions);
                    }
                }
                else
                {
                    _logger.Trace("[OMX] [Calendar Module] Appointment identified as a single appointment.");
                    // A single appointment takes the Exchange data only when the event time is
                    // judged later than the OT modified date.
                    if (OMXUtility.IsDate1Greater(exchangeModifiedDate, otAppointment.ModifiedDate))
                    {
                        _appointmentService.UpdateAppointment(appointmentID, ewsAppointment, OMXUtility.AppointmentType.EWSAppointmentModel);
                    }
                }

                // The ID is recorded for both the series and the single path, including when no
                // update was needed.
                processedEWSAppointmentUniqueIDs.Add(ewsAppointment.UniqueID);
            }
            else
            {
                _logger.Trace($"[OMX] [Calendar Module] Exchange appointment with date and start time = {ewsAppointment.Start} could not be updated because it has no matching VELVINIX appointment.");
            }
        }

        /// <summary>
        /// This method deletes the OT appointment(s) that is linked to the EWS appointment.
        /// </summary>
        /// <param name="ewsUniqueID"></param>
        /// <param name="exchangeModifiedDate"></param>
        /// <param name="exchangeService"></param>
        /// <param name="deletedIDs"></param>
        private void DeleteOTAppointment(string ewsUniqueID, DateTime exchangeModifiedDate, ExchangeService exchangeService, ref List<int> deletedIDs)
        {
            EWSAppointmentModel ewsAppointment = _ewsService.GetEWSAppointment(exchangeService, ewsUniqueID);
            if (ewsAppointment.AppointmentType != AppointmentType.Single)
            {
                _logger.Trace("[OMX] [Calendar Module] OT appointment to delete is part of a repeating series.");
                // For a series, the link ID holds the repeat ID. Every OT appointment in that
                // repeat is removed without comparing modification dates.
                int otRepeatID = OMXUtility.GetOTIDFromLinkID(ewsAppointment.OTLinkID);
                List<AppointmentModel> matchingOTAppointments = _appointmentService.GetAppointments(x => x.ScheduleRepeatID == otRepeatID);
                // The group is marked processed even when no OT appointments are found, so
                // UpdateOTAppointment skips the series for the rest of the pass. This throws
                // KeyNotFoundException if the repeat ID was not loaded.
                _processed.Add(_repeatingGroups[otRepeatID]);
                if (matchingOTAppointments.Any())
                {
                    // The IDs are recorded before the delete call, so they appear in deletedIDs
                    // even if the delete then throws.
                    deletedIDs.AddRange(matchingOTAppointments.Select(x => x.ScheduleID));
                    _appointmentService.DeleteRepeatAppointments(otRepeatID);
                }
                else
                {
                    _logger.Trace($"[OMX] [Calendar Module] Skipping deleting appointments with repeat id = {otRepeatID} since none could be found in OT. Assuming appointments has already been deleted.");
                }
            }
            else
            {
                _logger.Trace("[OMX] [Calendar Module] OT appointment to delete is a single appointment.");
                // A single link ID holds the schedule ID.
                int otAppointmentID = OMXUtility.GetOTIDFromLinkID(ewsAppointment.OTLinkID);
                AppointmentModel matchingOTAppointment = _appointmentService.GetAppointment(x => x.ScheduleID == otAppointmentID);
                if (matchingOTAppointment != null)
                {
                    // A single appointment is deleted only when the Exchange change is judged
                    // newer than its last OT modification. If OT was edited after the Exchange
                    // deletion, the appointment is kept.
                    if (OMXUtility.IsDate1Greater(exchangeModifiedDate, matchingOTAppointment.ModifiedDate))
                    {
                        deletedIDs.Add(matchingOTAppointment.ScheduleID);
                        _appointmentService.DeleteAppointment(matchingOTAppointment.ScheduleID);
                    }
                }
                else
                {
                    _logger.Trace($"[OMX] [Calendar Module] Skipping deleting appointment id = {otAppointmentID} since it cannot be found in OT. Assuming appointment has already been deleted.");
                }
            }
        }

        /// <summary>
        /// This method find all the EWS appointments that has been synced (based on the front loaded sync weeks) and the appointments that are on the OT calendar
        /// but no synced (based on the front loaded sync weeks).
        /// </summary>
        /// <param name="exchangeService"></param>
        /// <param name="calendarFolderToSync"></param>
        /// <param name="employee"></param>
        /// <param name="syncAppointmentsFrom"></param>
        /// <param name="syncedEWSAppointments"></param>
        /// <param name="orphanEWSAppointments"></param>
        /// <param name="syncedOTAppointments"></param>
        /// <param name="unsyncedOTAppointments"></param>
        public void GetSyncedAndUnsyncedAppointments(ExchangeService exchangeService, FolderId calendarFolderToSync, EmployeeModel employee, DateTime syncAppointmentsFrom, out List<EWSAppointmentModel> syncedEWSAppointments, out List<EWSAppointmentModel> orphanEWSAppointments, out List<AppointmentModel> syncedOTAppointments, out List<AppointmentModel> unsyncedOTAppointments)
        {
            int employeeID = employee.EmployeeID;
            // All Exchange items starting at or after syncAppointmentsFrom form the base list.
            List<EWSAppointmentModel> allEWSAppointments = _ewsService.GetEWSAppointments(exchangeService, calendarFolderToSync, new Exchange.SearchFilter.IsGreaterThanOrEqualTo(Exchange.AppointmentSchema.Start, syncAppointmentsFrom));
            // The latest start among them, or today when there are none, is the upper bound of the
            // recurring-series search below.
            DateTime latestSingleOccurenceEWSAppointmentDate = allEWSAppointments.Any() ? allEWSAppointments.OrderBy(x => x.Start).LastOrDefault().Start.Date : DateTime.Now.Date;
            List<EWSAppointmentModel> allEWSRepeatingAppointments = _ewsService.GetEWSRecurringAppointments(exchangeService, calendarFolderToSync, syncAppointmentsFrom, latestSingleOccurenceEWSAppointmentDate);
            // Recurring items are appended unless List.Contains already finds them, using the
            // model's equality.
            allEWSAppointments.AddRange(allEWSRepeatingAppointments.Where(x => !allEWSAppointments.Contains(x)).ToList());
            // A non-blank OTLinkID splits the Exchange items into linked ones (synced) and
            // unlinked ones (orphans).
            syncedEWSAppointments = allEWSAppointments.Where(x => !string.IsNullOrWhiteSpace(x.OTLinkID)).ToList();
            orphanEWSAppointments = allEWSAppointments.Where(x => string.IsNullOrWhiteSpace(x.OTLinkID)).ToList();
            // Link IDs are split by prefix into OT schedule IDs and OT repeat IDs. "OTRpeatApt-"
            // does not contain "OTApt-", so the two sets do not overlap.
            List<int> syncedOTAppointmentIDs = syncedEWSAppointments.Where(x => x.OTLinkID.Contains("OTApt-")).Select(x => OMXUtility.GetOTIDFromLinkID(x.OTLinkID)).ToList();
            List<int> syncedRepeatingOTAppointmentIDs = syncedEWSAppointments.Where(x => x.OTLinkID.Contains("OTRpeatApt-")).Select(x => OMXUtility.GetOTIDFromLinkID(x.OTLinkID)).ToList();
            // The appointment service is called with a null filter, and the result is narrowed in
            // memory below.
            List<AppointmentModel> allOTAppointments = _appointmentService.GetAppointments(null);
            // The employee's OT appointments are those they own plus multi-staff appointments
            // (ScheduleMultipleID above zero) whose AssociatedEmployees include them.
            List<AppointmentModel> allMultiStaffOTAppointments = allOTAppointments.Where(x => x.ScheduleMultipleID > 0).ToList();
            List<int> multiStaffAppointmentsToSync = allMultiStaffOTAppointments.Where(x => x.AssociatedEmployees.Contains(employeeID)).Select(x => x.ScheduleID).ToList();
            List<AppointmentModel> matchingStaffOTAppointments = allOTAppointments.Where(x => x.EmployeeID == employeeID || multiStaffAppointmentsToSync.Contains(x.ScheduleID)).ToList();
            // Only appointments starting at or after syncAppointmentsFrom are candidates for
            // either output list.
            List<AppointmentModel> syncableOTAppointments = matchingStaffOTAppointments.Where(x => x.ScheduleBegin >= syncAppointmentsFrom).ToList();
            List<AppointmentModel> syncedAppointments = syncableOTAppointments.Where(x => syncedOTAppointmentIDs.Contains(x.ScheduleID)).ToList();
            // An OT appointment counts as synced if its schedule ID or its repeat ID is linked.
            // The second pass skips ones already added, so none appears twice.
            syncedAppointments.AddRange(syncableOTAppointments.Where(x => syncedRepeatingOTAppointmentIDs.Contains(x.ScheduleRepeatID) && !syncedAppointments.Contains(x)));
            syncedOTAppointments = syncedAppointments;
            // Everything else in the window is unsynced, so the two OT lists together cover
            // syncableOTAppointments exactly once.
            unsyncedOTAppointments = syncableOTAppointments.Where(x => !syncedAppointments.Contains(x)).ToList();
            // Repeating groups are rebuilt from all of the employee's repeating appointments, not
            // only those in the window, and the processed list is cleared. Every later method that
            // reads _repeatingGroups or _processed sees the state this call leaves.
            _repeatingGroups = _recurrenceEngine.GetRepeatingGroups(matchingStaffOTAppointments.Where(x => x.ScheduleRepeatID > 0).ToList());
            _processed.Clear();
        }

        /// <summary>
        /// This method finds the IDs of all the OT appointments that are scheduled to start anytime after the specified sync date.
        /// </summary>
        /// <param name="employee"></param>
        /// <param name="syncAppointmentsFrom"></param>
        /// <returns>List of OT Appointment IDs</returns>
        public List<int> GetAppointmentIDsToUpdate(EmployeeModel employee, DateTime syncAppointmentsFrom)
        {
            // Only appointments owned by the employee are returned. Multi-staff appointments they
            // are merely associated with are not included.
            return _appointmentService.GetAppointments(x => x.EmployeeID == employee.EmployeeID && x.ScheduleBegin >= syncAppointmentsFrom).Select(x => x.ScheduleID).ToList();
        }

        #endregion

        #region HELPER METHODS

        /// <summary>
        /// This method find the EWS appointment that matches the given OT appointment.
        /// </summary>
        /// <param name="otAppointment"></param>
        /// <param name="ewsAppointments"></param>
        /// <param name="employee"></param>
        /// <returns>null if no matching EWS appointment cannot be found</returns>
        private EWSAppointmentModel FindEWSAppointmentMatch(AppointmentModel otAppointment, List<EWSAppointmentModel> ewsAppointments, EmployeeModel employee)
        {
            EWSAppointmentModel matchingEWSAppointment = null;

            // Rounds run from strictest to loosest and stop at the first match, so a match on
            // contact and subject always beats a looser one.
            for (int i = 1; i <= 3; i++)
            {
                matchingEWSAppointment = FilterEWSAppointmentsByRound(ewsAppointments, otAppointment, employee, i);

                if (matchingEWSAppointment != null)
                    break;
            }

            return matchingEWSAppointment;
        }

        /// <summary>
        /// This method loops through all the available EWS appointments to find the one that matches the OT appointment. This method matches using a three-round modal.
        /// Round 1. Match contact, start, stop and subject
        /// Round 2. Match start, stop and subject
        /// Round 3. Match start, stop and the full EWS subject
        /// </summary>
        /// <param name="ewsAppointments"></param>
        /// <param name="otAppointment"></param>
        /// <param name="employee"></param>
        /// <param name="round"></param>
        /// <returns></returns>
        private EWSAppointmentModel FilterEWSAppointmentsByRound(List<EWSAppointmentModel> ewsAppointments, AppointmentModel otAppointment, EmployeeModel employee, int round)
        {
            // The OT appointment's company name, compared in round 1 with the contact resolved
            // from each Exchange subject.
            var self = OMXUtility.GetCompanyName(otAppointment.ContactID);
            bool doesEWSAppointmentMatch = false;
            EWSAppointmentModel matchingEWSAppointment = null;

            foreach (EWSAppointmentModel ewsAppointment in ewsAppointments)
            {
                // Items whose start cannot be converted are skipped in every round.
                if (IsValidAppointment(ewsAppointment))
                {
                    var appointmentDetails = GetAppointmentDetailsBySubject(ewsAppointment.Subject);
                    // The contact text from the subject is mapped to an OT contact when possible
                    // and replaced with that contact's company name, so round 1 compares company
                    // names on both sides. Otherwise the raw text is compared.
                    var otContactID = OMXUtility.FindOTContact(appointmentDetails.Contact, employee);
                    if (otContactID.HasValue)
                        appointmentDetails.Contact = OMXUtility.GetCompanyName(otContactID.Value);

                    // Times are compared after Relax on both sides, and the end times may differ
                    // when both sides are all-day. Round 2 drops the contact test. Round 3
                    // compares the whole Exchange subject instead of the part after '~'.
                    switch (round)
                    {
                        //1 with contact
                        case 1:
                            doesEWSAppointmentMatch = appointmentDetails.Contact.Relax(false) == self && ewsAppointment.Start.Relax() == otAppointment.ScheduleBegin.Relax() && (ewsAppointment.End.Relax() == otAppointment.ScheduleEnd.Relax() || (ewsAppointment.IsAllDayEvent && otAppointment.IsAllDay)) && appointmentDetails.Subject.Relax(false) == otAppointment.DisplayAs.Relax(false);
                            break;
                        //2 no contact
                        case 2:
                            doesEWSAppointmentMatch = ewsAppointment.Start.Relax() == otAppointment.ScheduleBegin.Relax() && (ewsAppointment.End.Relax() == otAppointment.ScheduleEnd.Relax() || (ewsAppointment.IsAllDayEvent && otAppointment.IsAllDay)) && appointmentDetails.Subject.Relax(false) == otAppointment.DisplayAs.Relax(false);
                            break;
                        //3 no contact, full subject
                        case 3:
                            doesEWSAppointmentMatch = ewsAppointment.Start.Relax() == otAppointment.ScheduleBegin.Relax() && (ewsAppointment.End.Relax() == otAppointment.ScheduleEnd.Relax() || (ewsAppointment.IsAllDayEvent && otAppointment.IsAllDay)) && ewsAppointment.Subject.Relax(false) == otAppointment.DisplayAs.Relax(false);
                            break;
                    }

                    // The first matching item in list order is returned; null means nothing
                    // matched in this round.
                    if (doesEWSAppointmentMatch == true)
                    {
                        matchingEWSAppointment = ewsAppointment;
                        break;
                    }
                }
            }

            return matchingEWSAppointment;
        }

        /// <summary>
        /// This method find the OT appointment that matches the given the EWS Appointment OT link ID.
        /// </summary>
        /// <param name="otLinkID"></param>
        /// <returns>null if no matching OT appointment is found</returns>
        private AppointmentModel FindOTAppointmentMatchWithExternalID(string otLinkID)
        {
            // The link prefix picks the lookup: "OTRpeatApt-" matches by repeat ID, and any other
            // value by schedule ID. The null check guards only the Contains call.
            int appointmentID = OMXUtility.GetOTIDFromLinkID(otLinkID);
            if (otLinkID != null && otLinkID.Contains("OTRpeatApt-"))
                return _appointmentService.GetAppointment(x => x.ScheduleRepeatID == appointmentID);
            return _appointmentService.GetAppointment(x => x.ScheduleID == appointmentID);
        }

        /// <summary>
        /// This method splits the appointment subject into the contact name and subject.
        /// </summary>
        /// <param name="subject"></param>
        /// <returns></returns>
        private AppointmentDetails GetAppointmentDetailsBySubject(string subject)
        {
            AppointmentDetails appointmentDetails = new AppointmentDetails();

            // The subject is split on the first '~': the text before it is the contact, and the
            // text after it is the subject, passed through StripStatus and trimmed. "Acme~Review"
            // gives contact "Acme". "Acme~" gives an empty subject, since nothing follows the
            // tilde. With no '~', both fields get the stripped, trimmed whole subject.
            var index = subject.IndexOf("~");
            if (index == -1)
            {
                appointmentDetails.Contact = OMXUtility.StripStatus(subject).Trim();
                appointmentDetails.Subject = appointmentDetails.Contact; 
            }
            else
            {
                appointmentDetails.Contact = subject.Substring(0, index).Trim();
                appointmentDetails.Subject = subject.Length > (index + 1) ? OMXUtility.StripStatus(subject.Substring(index + 1)).Trim() : string.Empty;
            }

            return appointmentDetails;
        }

        /// <summary>
        /// This method checks the validity of the EWS appointment's date schedule date.
        /// </summary>
        /// <param name="ewsAppointment"></param>
        /// <returns></returns>
        private bool IsValidAppointment(EWSAppointmentModel ewsAppointment)
        {
            try
            {
                // Converting the start to local time is the only test. An exception there marks
                // the item invalid and is logged with its subject.
                DateTime startUTC = DateTime.SpecifyKind(ewsAppointment.Start, DateTimeKind.Utc).ToLocalTime();
            }
            catch (Exception ex)
            {
                _logger.Debug($"[Calendar Module] Could not access StartUTC for the appointment: {ewsAppointment.Subject}", ex);
                return false;
            }

            return true;
        }

        /// <summary>
        /// This method checks if the OT receipient is available for the appointment.
        /// </summary>
        /// <param name="subject"></param>
        /// <param name="start"></param>
        /// <param name="end"></param>
        /// <param name="employeeID"></param>
        /// <returns>False if an identical appointment is found in OT</returns>
        private bool IsAppointmentAvailable(string subject, DateTime start, DateTime end, int employeeID)
        {
            // A null subject is compared as empty text, matching the isnull on fldDisplayAs in the
            // query.
            subject = subject.IfNull("");

            // The employee's appointment query is wrapped as a subquery and counted on exact
            // display text, begin, end and employee. Values are formatted by the ToSql extensions,
            // and the text is collapsed by ToLine.
            var sql = OMXUtility.GetAppointmentFromSQLString(employeeID);
            sql = (@"
                    select
                        count( * )
                    from ( {0} ) s
                    where
                        isnull( fldDisplayAs, '' ) = {1} and
                        fldScheduleBegin = {2} and
                        fldScheduleEnd = {3} and
                        fldScheduleEmployeeID = {4}"
                ).Fill(sql, subject.ToSql(), start.ToSql(), end.ToSql(), employeeID).ToLine();

            // Zero rows means there is no identical OT appointment, so the import may go ahead.
            return Utility.RunScalar(sql).As<int>() == 0;
        }

        /// <summary>
        /// This method checks if the OT repeating series has been processed.
        /// </summary>
        /// <param name="appointment"></param>
        /// <returns></returns>
        private bool IsRepeatingOTAppointmentProcessed(AppointmentModel appointment)
        {
            // This indexes _repeatingGroups directly, so callers test IsOTAppointmentRepeating
            // first, which confirms the key exists.
            return _processed.Contains(_repeatingGroups[appointment.ScheduleRepeatID]);
        }

        /// <summary>
        /// This method checks to see if the OT appointment is a repating appointment.
        /// </summary>
        /// <param name="appointment"></param>
        /// <returns></returns>
        private bool IsOTAppointmentRepeating(AppointmentModel appointment)
        {
            // Repeating means a positive repeat ID, a loaded group and a non-null recurrence
            // model. Callers that test this handle a group without a model as a single
            // appointment.
            if (appointment.ScheduleRepeatID > 0 && _repeatingGroups.ContainsKey(appointment.ScheduleRepeatID) && _repeatingGroups[appointment.ScheduleRepeatID].RecurrenceModel != null)
                return true;
            else
                return false;
        }

        /// <summary>
        /// This method checks to see if the EWS appointment is the last occurrence in the series. 
        /// </summary>
        /// <param name="exchangeService"></param>
        /// <param name="ewsMasterAppointment"></param>
        /// <param name="ewsExceptions"></param>
        /// <returns></returns>
        private bool IsSingleOccurrence(ExchangeService exchangeService, EWSAppointmentModel ewsMasterAppointment, List<EWSRecurrenceException> ewsExceptions)
        {
            // A series with no end never counts as a single occurrence. Otherwise, for example, 5
            // occurrences with 4 deleted exceptions gives 4 == 5 - 1, so exactly one occurrence
            // remains.
            if (!ewsMasterAppointment.Recurrence.HasEnd)
                return false;
            return ewsExceptions.Count(x => x.IsDeleted) == (ewsMasterAppointment.NumberOfOccurrences - 1);
        }

        /// <summary>
        /// This method checks for potential errors in the OT appointment data. If it finds any the repeating group is treated as invalid. This is usually the result 
        /// of someone manually messing with the VELVINIX appointment data in the database.
        ///   1. Appointment(s) with duplicate scheduled date(s)
        ///   2. Appointment(s) with no duration
        /// </summary>
        /// <param name="otRepeatingGroup"></param>
        /// <returns></returns>
        private bool IsValidRepeatingGroup(RepeatingGroup otRepeatingGroup)
        {
            // Finds the first calendar date shared by two or more events, or null when every event
            // falls on a different day. Two events on the same day make the group invalid.
            var duplicateScheduledDate = otRepeatingGroup.Events.GroupBy(x => x.ScheduleBegin.Date).Where(x => x.Count() > 1).Select(x => (DateTime?)x.Key).FirstOrDefault();
            // Events with a Duration below zero are looked for only when no duplicate date was
            // found. Either finding makes the group invalid.
            var noDurationAppt = duplicateScheduledDate.HasValue ? new string[] { } : otRepeatingGroup.Events.Where(x => x.Duration < 0).Select(x => x.ToString()).ToArray();

            return !duplicateScheduledDate.HasValue && noDurationAppt.Length == 0;
        }
        #endregion
    }
}
