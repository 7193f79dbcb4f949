/*
 * Keeps the contacts in one Exchange folder in step with OT main, alternate and dependent
 * contacts, in both directions. Exchange-side changes arrive as pull-subscription events, or
 * through a date-filtered catch-up search when the stored watermark fails, and become OT adds,
 * updates and deletes. OT-side changes go the other way: GetAllSyncedAndUnsyncedContacts splits
 * both sides into linked and unlinked lists, SyncOTContactsToEWS pairs unlinked records by name
 * rules, and UpdateSyncedEWSContacts refreshes linked pairs. Links are strings such as
 * "OTMain-{id}" stored on the Exchange item, and for a paired record IsDate1Greater on the two
 * modified dates picks the side that is written.
 */
using Common.Logging;
using LinqLayer;
using Microsoft.Exchange.WebServices.Data;
using AlneBex.ServiceModel.Transport.OMX.Data_Classes;
using AlroLor.Module.Models;
using AlroLor.Module.Services;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using ContactType = AlneBex.ServiceModel.Transport.OMX.Data_Classes.ContactType;
using EventType = Microsoft.Exchange.WebServices.Data.EventType;

namespace AlroLor.Module.EWS_Modules
{
    /// <summary>
    /// Holds no per-sync state of its own. Every list it works on comes from the caller, and
    /// several methods change those lists in place: they add processed or deleted ids and remove
    /// matched orphans. Callers therefore see the results through their own list references, and
    /// the order in which they call the public methods decides what each later step finds in those
    /// lists.
    /// </summary>
    public class ExchangeContactModule : IExchangeContactModule
    {
        #region Private Variables

        /// <summary>
        /// Created in the constructor for the runtime type. Progress is written at Trace level.
        /// Failures caught inside the per-item loops are written at Debug level with the exception
        /// attached, so a failing item is logged and skipped instead of stopping the loop.
        /// </summary>
        private readonly ILog _logger;
        /// <summary>
        /// OT main contacts: lookups, create, update and delete. GetContacts(x =&gt; x.Current) is
        /// the main-contact set used for matching imports, for splitting linked from unlinked
        /// records, and for the refresh id list.
        /// </summary>
        private readonly IContactService _contactService;
        /// <summary>
        /// OT alternate contacts: create, update, delete and lookup by AltContactID. The full list
        /// from GetAlternateContacts feeds partitioning and the refresh ids.
        /// </summary>
        private readonly IAlternateService _alternateService;
        /// <summary>
        /// OT dependent contacts, keyed by FamilyInfoID for lookup, update and delete.
        /// GetDependentContacts supplies the full list used for partitioning and the refresh ids.
        /// </summary>
        private readonly IDependentService _dependentService;
        /// <summary>
        /// Every Exchange call goes through this service: subscriptions and events, contact
        /// fetches, create/update/delete, writing the OTLinkID onto an item, and fetching a contact
        /// picture. The ExchangeService connection is passed into each call and is not stored here.
        /// </summary>
        private readonly IEWSService _ewsService;
        /// <summary>
        /// Rule set used wherever company names or print-as/file-as text are compared. The flags
        /// are powers of two, so this value is 1|2|4|8|16 = 31, which switches every rule on.
        /// ValueRequired makes IsMatch return false when either side is empty, so two blank company
        /// names never count as a match under these rules.
        /// </summary>
        private RuleOption businessRules = RuleOption.IgnorePunctuation | RuleOption.IgnoreBusinessType | RuleOption.IgnoreBusinessTitle | RuleOption.ConvertAmpersand | RuleOption.ValueRequired;

        #endregion

        #region Constructor

        /// <summary>
        /// Only stores the dependencies. No Exchange or database call is made here; the
        /// ExchangeService and the target folder are passed into each public method instead.
        /// </summary>
        public ExchangeContactModule (
            ILoggerFactoryAdapter loggerFactory, 
            IContactService contactService, 
            IAlternateService alternateService, 
            IDependentService dependentService, 
            IEWSService ewsService )
        {
            // GetType() returns the runtime type, so a derived class logs under its own name.
            _logger = loggerFactory.GetLogger(GetType());

            _contactService     = contactService;
            _alternateService   = alternateService;
            _dependentService   = dependentService;
            _ewsService         = ewsService;
        }

        #endregion

        #region Public Methods

        /// <summary>
        /// Returns a pull subscription on the one sync folder, resuming from
        /// employee.ExchangeContactSyncWatermark when that works. When the first attempt throws, it
        /// clears the watermark on the employee object and runs ImportContactsSinceLastSync, so
        /// changes missed since the last sync date are still applied. It then subscribes afresh
        /// from an empty watermark. The two ref lists collect the Exchange ids updated or added and
        /// the OT link ids deleted during that catch-up.
        /// </summary>
        public PullSubscription CreateContactSyncPullSubscription(ExchangeService exchangeService, FolderId contactFolderToSync, EmployeeModel employee, EventType[] eventTypes, ref List<string> processedEWSContactUniqueIDs, ref List<string> deletedIDs)
        {
            _logger.Trace("[Contact Module] Creating pull subscription for desired contact folder.");

            // Starts as null so the check below covers both a thrown exception and a null return
            // from the service.
            PullSubscription contactSyncSubscription = null;

            try
            {
                // Create a new subscription for the current employee 
                contactSyncSubscription = _ewsService.CreatePullSubscription(
                    exchangeService,
                    new List<FolderId>() { contactFolderToSync },
                    employee.ExchangeContactSyncWatermark,
                    eventTypes
                    );
            }
            catch (Exception ex)
            {
                // Failed to create pull subscription using current watermark, not sure why. Reset watermark and get contacts since last sync (an edge
                // case where watermark is corrupted but still isn't null or empty...)
                employee.ExchangeContactSyncWatermark = string.Empty;

                _logger.Debug($"[OMX] [Contact Module] Failed to create pull subscription with current watermark for employee with id = {employee.EmployeeID}. Watermark has been reset. Getting contacts since {employee.ExchangeContactLastSyncDate}.", ex);

                // The catch-up runs before the replacement subscription is created. It fills the
                // same ref lists, so the caller's later event pass and its totals already include
                // these ids.
                ImportContactsSinceLastSync(employee, exchangeService, contactFolderToSync, ref processedEWSContactUniqueIDs, ref deletedIDs);
            }

            // Reached both after the catch block and when the first call returned null without
            // throwing. In the second case no catch-up import runs. This retry is outside any try
            // block, so a failure here propagates to the caller.
            if (contactSyncSubscription == null)
            {
                _logger.Trace("[Contact Module] Watermark is corrupted. Creating new pull subscription.");

                // Create a new subscription for the current employee 
                contactSyncSubscription = _ewsService.CreatePullSubscription(
                    exchangeService,
                    new List<FolderId>() { contactFolderToSync },
                    string.Empty,
                    eventTypes
                    );
            }

            // Never null unless the service itself returns null on the empty-watermark retry.
            return contactSyncSubscription;
        }

        /// <summary>
        /// Pulls the pending events for the subscription and hands them to ProcessContactEvents
        /// only when there is at least one. With no events the ref lists are left untouched and
        /// nothing is logged beyond the fetch.
        /// </summary>
        public void ProcessContactSubscriptionEvents(PullSubscription contactSyncSubscription, EmployeeModel employee, ExchangeService exchangeService, FolderId contactFolderToSync, ref List<string> processedEWSContactUniqueIDs, ref List<string> deletedIDs)
        {
            List<ItemEvent> contactItemEvents = GetContactSubscriptionEvents(contactSyncSubscription);

            // Skips the processing pass, and its summary log line, when the fetch returns no
            // events.
            if (contactItemEvents.Any())
            {
                _logger.Trace("[Contact Module] Events found. Will start importing changes from Exchange.");

                ProcessContactEvents(contactItemEvents, employee, exchangeService, contactFolderToSync, ref processedEWSContactUniqueIDs, ref deletedIDs);
            }
        }

        /// <summary>
        /// Thin wrapper over the service. Each call consumes the subscription's current batch of
        /// events, so calling it separately before ProcessContactSubscriptionEvents fetches a
        /// second batch.
        /// </summary>
        public List<ItemEvent> GetContactSubscriptionEvents(PullSubscription contactSyncSubscription)
        {
            _logger.Trace("[Contact Module] Getting events from Exchange.");

            return _ewsService.GetSubscriptionEvents(contactSyncSubscription);
        }

        #region Private Methods

        /// <summary>
        /// Applies subscription events to OT one at a time, gated by the employee's add, update and
        /// delete switches. Each event is wrapped in its own try block. A failure counts toward the
        /// summary and the loop moves on to the next event, so one bad item does not stop the rest.
        /// Successful adds and updates land in processedEWSContactUniqueIDs; deletes land in
        /// deletedIDs.
        /// </summary>
        private void ProcessContactEvents(List<ItemEvent> eventItems, EmployeeModel employee, ExchangeService exchangeService, FolderId contactFolderToSync, ref List<string> processedEWSContactUniqueIDs, ref List<string> deletedIDs)
        {
            // Counts only events whose handling threw. Events skipped by a disabled setting, or by
            // the date filter, are not failures.
            int failures = 0;

            // Iterate changes and perform specific action based on event type (Only pick up changes that occur after current sync time)
            // --------------------------------------------------------------------------------
            foreach (ItemEvent change in eventItems.Where(x => x.TimeStamp > employee.ExchangeContactLastSyncDate))
            {
                // Process changes
                // --------------------------------------------------------------------------------
                try
                {
                    // Any other event type, such as Deleted or Copied, matches no case and is
                    // dropped without logging.
                    switch (change.EventType)
                    {
                        case EventType.NewMail:
                            // Ignore events
                            break;

                        // A new item in the watched folder becomes an OT record through the same
                        // path the catch-up and orphan steps use. That path runs the
                        // duplicate-name check and decides between a main and an alternate
                        // contact.
                        case EventType.Created:
                            if (employee.ExchangeAddContacts)
                            {
                                _logger.Trace("[Contact Module] Created event detected. About to add EWS contact to OT.");

                                AddContactToOT(change.ItemId.UniqueId, exchangeService, ref processedEWSContactUniqueIDs);
                            }
                            break;

                        // Modified events rely on the item already carrying an OTLinkID.
                        // UpdateOTContact reads the link to find the OT record and writes only
                        // when Exchange's change is newer.
                        case EventType.Modified:
                            if (employee.ExchangeUpdateContacts)
                            {
                                _logger.Trace("[Contact Module] Modified event detected. About to update linked OT contact.");

                                UpdateOTContact(change.ItemId.UniqueId, change.TimeStamp, exchangeService, ref processedEWSContactUniqueIDs);
                            }
                            break;

                        // For Moved events, ParentFolderId is the destination and
                        // OldParentFolderId the source. Moving into the sync folder is treated
                        // like a creation. Moving out of it is treated like a deletion. The add
                        // branch is tested first, and a move that meets neither condition does
                        // nothing.
                        case EventType.Moved:
                            if(employee.ExchangeAddContacts && change.ParentFolderId.UniqueId.Equals(contactFolderToSync.UniqueId))
                            {
                                // Moved item to sync folder
                                _logger.Trace("[Contact Module] Created event detected. About to add EWS contact to OT.");

                                AddContactToOT(change.ItemId.UniqueId, exchangeService, ref processedEWSContactUniqueIDs);
                            }
                            else if(employee.ExchangeDeleteContacts && change.OldParentFolderId.UniqueId.Equals(contactFolderToSync.UniqueId))
                            {
                                // Moved item out of sync folder to deleted items
                                _logger.Trace("[Contact Module] Deleted event detected. About to remove linked OT contact.");

                                // The item id after the move is passed, so DeleteOTContact can
                                // still fetch the item, read its link and compare the event time
                                // with the OT record's modified date.
                                DeleteOTContact(change.ItemId.UniqueId, change.TimeStamp, exchangeService, ref deletedIDs);
                            }
                            break;
                    }
                }
                // Log and count failures (will be included in final log)
                catch (Exception ex)
                {
                    // For a move out of the sync folder the log shows OldItemId. Every other event
                    // logs the current ItemId.
                    _logger.Debug($"[OMX] [Contact Module] Failed to process Exchange Contact with unique id = {(change.EventType == EventType.Moved && change.OldParentFolderId.Equals(contactFolderToSync) ? change.OldItemId.UniqueId : change.ItemId.UniqueId)}", ex);

                    failures++;
                }
            }

            // Sums the full lengths of both ref lists. Entries added before this call, for example
            // by a catch-up import during subscription setup, are included, so the figure can
            // exceed the number of events in this batch.
            var processed = processedEWSContactUniqueIDs.Count() + deletedIDs.Count();

            _logger.Trace($"[OMX] [Contact Module] Processed {processed.ToString()} Exchange contact(s). Failed to process {failures.ToString()} Exchange contact(s)");
        }

        /// <summary>
        /// Catch-up path used when the subscription watermark could not be used. It searches the
        /// sync folder for items modified at or after the last sync date and adds or updates the
        /// matching OT records. It then searches Deleted Items with the same filter and deletes the
        /// linked OT records. Each phase runs only if its employee switches allow it. Nothing
        /// happens when the last sync date equals OMXUtility.nullDate.
        /// </summary>
        private void ImportContactsSinceLastSync(EmployeeModel employee, ExchangeService exchangeService, FolderId contactFolderToSync, ref List<string> processedEWSContactUniqueIDs, ref List<string> deletedIDs)
        {
            // Ignore if last sync time has been reset
            // --------------------------------------------------------------------------------
            if (employee.ExchangeContactLastSyncDate == OMXUtility.nullDate)
            {
                _logger.Trace("[OMX] [Contact Module] Last contact sync date is null. Nothing to catch up on...");

                return;
            }

            // Total number of Exchange items returned by both searches. Used only in the summary
            // log.
            int totalExchangeContacts = 0;
            // Counts failed search phases, not failed contacts. It is at most 2: one for the
            // folder search and one for the Deleted Items search. A single contact that fails is
            // logged inside its inner catch and is not counted.
            int getProcessExchangeContactsFailureCount = 0;

            // If can sync contacts from Exchange to OT, retrieve unsynced contacts and process them
            // --------------------------------------------------------------------------------
            if (employee.ExchangeAddContacts || employee.ExchangeUpdateContacts)
            {
                _logger.Trace("[OMX] [Contact Module] Getting all contacts from Exchange whose last modified time is greater than the last sync date.");

                try
                {
                    // Filter since last sync time
                    SearchFilter searchFilter = new SearchFilter.IsGreaterThanOrEqualTo(ItemSchema.LastModifiedTime, employee.ExchangeContactLastSyncDate);

                    // Get Exchange contacts
                    List<EWSContactModel> unprocessedExchangeContacts = _ewsService.GetEWSContacts(exchangeService, contactFolderToSync, searchFilter);

                    // Count() on the list gives the number of fetched items even when none is
                    // later processed.
                    totalExchangeContacts += unprocessedExchangeContacts.Count();

                    foreach (EWSContactModel ewsContact in unprocessedExchangeContacts)
                    {
                        try
                        {
                            _logger.Trace("[Contact Module] Trying to match EWS Contact with a OT contact.");

                            // The OT record is looked up from the item's OTLinkID alone, without
                            // any name matching. An item with no link, or with a link whose OT
                            // record no longer exists, comes back null and is treated as new.
                            object matchedOTContact = FindOTContactMatchWithExternalID(ewsContact.OTLinkID);

                            // Four outcomes. A linked record with updates on is updated. No record
                            // with adds on is added. A linked record with updates off, or no
                            // record with adds off, is left alone. The update path passes the
                            // item's LastModifiedTime, so UpdateOTContact still writes only when
                            // Exchange is newer than OT.
                            if(matchedOTContact != null && employee.ExchangeUpdateContacts )
                            {
                                // Update OT contact if match was found
                                // --------------------------------------------------------------------------------
                                _logger.Trace("[Contact Module] Match Found. Updating matching OT contact.");

                                UpdateOTContact(ewsContact.UniqueID, ewsContact.LastModifiedTime, exchangeService, ref processedEWSContactUniqueIDs);
                            }
                            else if (matchedOTContact == null && employee.ExchangeAddContacts)
                            {
                                // Add OT contact since no match could be found
                                // --------------------------------------------------------------------------------
                                _logger.Trace("[Contact Module] No match Found. Adding contact to OT.");

                                AddContactToOT(ewsContact.UniqueID, exchangeService, ref processedEWSContactUniqueIDs);
                            }
                        }
                        catch (Exception ex)
                        {
                            _logger.Debug($"[Contact Module] Failed to import EWS contact with ID: {ewsContact.UniqueID} to OT.", ex);
                        }
                    }
                }
                catch (Exception ex)
                {
                    // Reached when the search itself, or something outside the per-contact try,
                    // throws. The remaining contacts in this phase are skipped, but the delete
                    // phase below still runs.
                    _logger.Debug("[OMX] [Contact Module] Failed to get or process contact items since last sync.", ex);

                    getProcessExchangeContactsFailureCount++;
                }
            }

            // If can delete OT contacts based on EWS contacts, retrieve unsynced contacts from deleted folder and process them
            // --------------------------------------------------------------------------------
            if (employee.ExchangeDeleteContacts)
            {
                _logger.Trace($"[OMX] [Contact Module] Getting all deleted items from Exchange whose last modified time is greater than the last sync date.");

                try
                {
                    // Filter since last sync time
                    SearchFilter searchFilter = new SearchFilter.IsGreaterThanOrEqualTo(ItemSchema.LastModifiedTime, employee.ExchangeContactLastSyncDate);

                    // Get Exchange contact items
                    List<EWSContactModel> unprocessedDeletedExchangeContacts = _ewsService.GetEWSContacts(exchangeService, WellKnownFolderName.DeletedItems, searchFilter);

                    // Items found here may be contacts deleted from any folder, not just the sync
                    // folder. DeleteOTContact ignores items whose OTLinkID has none of the known
                    // prefixes.
                    totalExchangeContacts += unprocessedDeletedExchangeContacts.Count();

                    foreach (EWSContactModel ewsContact in unprocessedDeletedExchangeContacts)
                    {
                        try
                        {
                            _logger.Trace("[Contact Module] Trying to delete matching OT contact.");
                            
                            // The item's LastModifiedTime stands in for the deletion time. The OT
                            // record is removed only when IsDate1Greater rates this time above the
                            // OT ModifiedDate.
                            DeleteOTContact(ewsContact.UniqueID, ewsContact.LastModifiedTime, exchangeService, ref deletedIDs);
                        }
                        catch (Exception ex)
                        {
                            _logger.Debug($"[Contact Module] Failed to delete matching OT contact for EWS contact with ID: {ewsContact.UniqueID}.", ex);
                        }
                    }
                }
                catch (Exception ex)
                {
                    _logger.Debug("[OMX] [Contact Module] Failed to get deleted contact items since last sync.", ex);

                    getProcessExchangeContactsFailureCount++;
                }
            }

            // Uses the phase-failure count over the item total, so for example 1 failure out of 40
            // means one whole search phase failed, not one contact.
            _logger.Trace($"[OMX] [Contact Module] Import contact since last sync completed. Failed to process {getProcessExchangeContactsFailureCount.ToString()} Exchange contact(s) out of {totalExchangeContacts.ToString()} Exchange contact(s).");
        }

        /// <summary>
        /// OT-to-Exchange pass for records that have no linked Exchange item yet. The order
        /// matters. Main contacts go first because the alternate and dependent steps only handle
        /// records whose main contact is in syncedMainOTContacts, and the main step adds to that
        /// list. Each step removes the orphans it pairs, so the orphans left at the end are
        /// Exchange items no OT record claimed, and ProcessEWSOrphans handles those.
        /// </summary>
        public void SyncOTContactsToEWS(ExchangeService exchangeService, EmployeeModel employee, FolderId contactFolderToSync, List<EWSContactModel> orphanEWSContacts, List<OTContactModel> syncedMainOTContacts, List<OTContactModel> unsyncedMainOTContacts, List<AlternateModel> unsyncedAltOTContacts, List<DependentModel> unsyncedDepOTContacts)
        {
            _logger.Trace("[Contact Module] Syncing main OT contacts to Exchange.");

            // Runs regardless of the alt and dependent switches. The two lists it extends and
            // consumes are shared by the steps below.
            SyncMainOTContactsToEWS(exchangeService, employee, contactFolderToSync, syncedMainOTContacts, unsyncedMainOTContacts, orphanEWSContacts);

            if (employee.ExchangeSyncAlts)
            {
                _logger.Trace("[Contact Module] Syncing alt OT contacts to Exchange.");

                SyncAltOTContactsToEWS(exchangeService, employee, contactFolderToSync, syncedMainOTContacts, unsyncedAltOTContacts, orphanEWSContacts);
            }
            if (employee.ExchangeSyncDependents)
            {
                _logger.Trace("[Contact Module] Syncing dependent OT contacts to Exchange.");

                SyncDepOTContactsToEWS(exchangeService, employee, contactFolderToSync, syncedMainOTContacts, unsyncedDepOTContacts, orphanEWSContacts);
            }
            // Skipped entirely when every orphan was paired, or when there were none.
            if (orphanEWSContacts.Any())
            {
                _logger.Trace("[Contact Module] Orphans found. Processing EWS orphans.");

                ProcessEWSOrphans(exchangeService, employee, orphanEWSContacts);
            }
        }

        /// <summary>
        /// For each unsynced OT main contact that passes the employee's filters, it looks for a
        /// matching unlinked Exchange item. With no match it creates a new Exchange contact. With a
        /// match it writes whichever side IsDate1Greater favours and removes the item from the
        /// orphan list, so no later record can pair with it. Either way the contact is added to
        /// syncedMainOTContacts, so its alternates and dependents become eligible.
        /// </summary>
        private void SyncMainOTContactsToEWS(ExchangeService exchangeService, EmployeeModel employee, FolderId contactFolderToSync, List<OTContactModel> syncedMainOTContacts, List<OTContactModel> unsyncedMainOTContacts, List<EWSContactModel> orphanEWSContacts)
        {
            foreach (var otMainContact in unsyncedMainOTContacts)
            {
                try
                {
                    // Excluded contacts are neither created nor matched, and they are not added to
                    // syncedMainOTContacts. Their alternates and dependents are therefore skipped
                    // too.
                    _logger.Trace("[Contact Module] Determining if contact is ok to sync based on settings.");

                    // Check if contact is ok to sync based on employee settings
                    // --------------------------------------------------------------------------------
                    if (!ExcludeMainContactFromSync(otMainContact, employee))
                    {
                        _logger.Trace($"[Contact Module] Trying to find a matching EWS contact for the OT main contact with ID: {otMainContact.ContactID}.");

                        // Look for EWS contact match to OT main contact
                        // --------------------------------------------------------------------------------
                        EWSContactModel ewsContact = FindEWSContactMatch(otMainContact, orphanEWSContacts);

                        // Matching only searches the orphan list, so an Exchange item already
                        // linked to another record can never be chosen here.
                        if (ewsContact == null)
                        {
                            _logger.Trace("[Contact Module] No matching EWS contact found. Syncing over OT main contact to Exchange.");

                            // No match found - create new EWS contact 
                            // --------------------------------------------------------------------------------
                            _ewsService.CreateNewEWSContact(exchangeService, contactFolderToSync, otMainContact, OMXUtility.ContactType.OTMain);
                        }
                        else
                        {
                            // When OT is not newer and ExchangeUpdateContacts is off, neither side
                            // is written. The item is still removed from the orphan list, and it
                            // keeps no OTLinkID.
                            _logger.Trace($"[Contact Module] Contact match found. Checking modified dates.");

                            // Match found - sync-over the newer items
                            // --------------------------------------------------------------------------------
                            bool otChanges = OMXUtility.IsDate1Greater(otMainContact.ModifiedDate, ewsContact.LastModifiedTime);

                            // Update Exchange, if OT has changes
                            // --------------------------------------------------------------------------------
                            if (otChanges)
                            {
                                _logger.Trace("[Contact Module] OT has latest changes. Updating EWS contact.");

                                _ewsService.UpdateEWSContact(exchangeService, contactFolderToSync, ewsContact.UniqueID, otMainContact, OMXUtility.ContactType.OTMain);
                            }
                            // Update OT, if Exchange has changes
                            else if (employee.ExchangeUpdateContacts && !otChanges)
                            {
                                _logger.Trace("[Task Module] Exchange has latest changes. Updating OT main contact.");

                                //Matched to existing OT contact, set EWS ID and update OT contact with EW contact details
                                ewsContact.OTLinkID = otMainContact.OTLinkID;

                                // The link is written to the Exchange item before the OT update.
                                // The in-memory model carries the same link, so UpdateContact
                                // receives an item whose OTLinkID matches what Exchange now
                                // stores.
                                _ewsService.SetEWSContactOTLinkID(exchangeService, ewsContact.UniqueID, otMainContact.OTLinkID);

                                // Passes the OT ImageSource along with the picture request, so the
                                // picture fetch can take the OT record's current image into
                                // account.
                                _contactService.UpdateContact(ewsContact, _ewsService.GetExchangeContactPicture(exchangeService, ewsContact.UniqueID, otMainContact.ImageSource));
                            }

                            // Remove orphan contents (EWS updated or VELVINIX updated, knock it out, regardless)
                            orphanEWSContacts.Remove(ewsContact);
                        }

                        // Keep track of synced OT contacts
                        if (!syncedMainOTContacts.Any(x => x.ContactID == otMainContact.ContactID))
                        {
                            // The Any check keeps a contact from being listed twice if the caller
                            // already put it there.
                            syncedMainOTContacts.Add(otMainContact);
                        }
                    }
                }
                catch (Exception ex)
                {
                    _logger.Debug($"[Contact Module] Failed to sync OT main contact with ID: {otMainContact.ContactID} to Exchange.", ex);
                }
            }
        }
        
        /// <summary>
        /// Same pairing flow as the main-contact step, for alternates. An alternate is considered
        /// only when its ContactID belongs to a main contact in syncedOTContacts and it passes the
        /// group and profession filters. Paired items are removed from the orphan list. Unlike the
        /// main step, this one does not record synced alternates anywhere.
        /// </summary>
        private void SyncAltOTContactsToEWS(ExchangeService exchangeService, EmployeeModel employee, FolderId contactFolderToSync, List<OTContactModel> syncedOTContacts, List<AlternateModel> unsyncedAltOTContacts, List<EWSContactModel> orphanEWSContacts)
        {
            foreach (var altContact in unsyncedAltOTContacts)
            {
                try
                {
                    _logger.Trace("[Contact Module] Determining if alt contact is ok to sync based on settings.");

                    // As long as OT Main contact synced and there are no exclusion criteria, sync alt contact
                    // --------------------------------------------------------------------------------
                    if (syncedOTContacts.Any(x => x.ContactID == altContact.ContactID) && !ExcludeAltFromSync(altContact, employee))
                    {
                        // Alternates whose main contact was excluded or failed in the main step
                        // never reach this line.
                        _logger.Trace($"[Contact Module] Trying to find a matching EWS contact for the OT alt contact with ID: {altContact.AltContactID}.");

                        // Look for EWS contact match to OT alt contact
                        // --------------------------------------------------------------------------------
                        EWSContactModel ewsContact = FindEWSAlternateMatch(altContact, orphanEWSContacts);

                        if (ewsContact == null)
                        {
                            _logger.Trace("[Contact Module] No matching EWS contact found. Syncing over OT alt contact to Exchange.");

                            // No match found - create new EWS contact
                            // --------------------------------------------------------------------------------
                            _ewsService.CreateNewEWSContact(exchangeService, contactFolderToSync, altContact, OMXUtility.ContactType.OTAlternate);
                        }
                        else
                        {
                            _logger.Trace("[Contact Module] Contact match found. Checking modified dates.");

                            // Match found - sync-over the newer items
                            // --------------------------------------------------------------------------------
                            bool otChanges = OMXUtility.IsDate1Greater(altContact.ModifiedDate, ewsContact.LastModifiedTime);
                         
                            // Update Exchange, if OT has changes
                            // --------------------------------------------------------------------------------
                            if(otChanges)
                            {
                                _logger.Trace("[Contact Module] OT has latest changes. Updating EWS contact.");

                                _ewsService.UpdateEWSContact(exchangeService, contactFolderToSync, ewsContact.UniqueID, altContact, OMXUtility.ContactType.OTAlternate);
                            }
                            // Update OT, if Exchange has changes
                            else if(employee.ExchangeUpdateContacts && !otChanges)
                            {
                                _logger.Trace("[Task Module] Exchange has latest changes. Updating OT alt contact.");

                                 //Matched to existing OT contact, set EWS ID and update OT contact with EW contact details
                                ewsContact.OTLinkID = altContact.OTLinkID;
                                
                                _ewsService.SetEWSContactOTLinkID(exchangeService, ewsContact.UniqueID, altContact.OTLinkID);

                                // OT is updated by AltContactID. The link on the Exchange item was
                                // set just before, using the alternate's own OTLinkID.
                                _alternateService.UpdateAlternateContact(altContact.AltContactID, ewsContact);
                            }

                            // Remove orphan contents (EWS updated or VELVINIX updated, knock it out, regardless)
                            orphanEWSContacts.Remove(ewsContact);
                        }
                    }
                }
                catch (Exception ex)
                {
                     _logger.Debug($"[Contact Module] Failed to sync alt contact with ID: {altContact.AltContactID} to Exchange.", ex);
                }
            }
        }

        /// <summary>
        /// Dependent counterpart of the alternate step. Records are keyed by FamilyInfoID, gated on
        /// their main ContactID being in syncedOTContacts, filtered by group and profession, and
        /// matched against the remaining orphans. With no match a new Exchange contact is created;
        /// with a match the newer side is written.
        /// </summary>
        private void SyncDepOTContactsToEWS(ExchangeService exchangeService, EmployeeModel employee, FolderId contactFolderToSync, List<OTContactModel> syncedOTContacts, List<DependentModel> unsyncedDepOTContacts, List<EWSContactModel> orphanEWSContacts)
        {
            foreach (var dependentContact in unsyncedDepOTContacts)
            {
                try
                {
                    _logger.Trace("[Contact Module] Determining if dependent contact is ok to sync based on settings.");

                    // As long as OT Main contact synced and there are no exclusion criteria, sync dependent contact
                    // --------------------------------------------------------------------------------
                    if (syncedOTContacts.Any(x => x.ContactID == dependentContact.ContactID) && !ExcludeDependentFromSync(dependentContact, employee))
                    {
                        // Dependents whose main contact was excluded or failed in the main step
                        // never reach this line.
                        _logger.Trace($"[Contact Module] Trying to find a matching EWS contact for the OT dependent contact with ID: {dependentContact.FamilyInfoID}.");

                        // Look for EWS contact match to OT dependent contact
                        // --------------------------------------------------------------------------------
                        EWSContactModel ewsContact = FindEWSDependentMatch(dependentContact, orphanEWSContacts);

                        if (ewsContact == null)
                        {
                            _logger.Trace("[Contact Module] No matching EWS contact found. Syncing over OT dependent contact to Exchange.");

                            // No match found - create new EWS contact 
                            // --------------------------------------------------------------------------------
                            _ewsService.CreateNewEWSContact(exchangeService, contactFolderToSync, dependentContact, OMXUtility.ContactType.OTDependent);
                        }
                        else
                        {
                            _logger.Trace("[Contact Module] Contact match found. Checking modified dates.");

                            // Match found - sync-over the newer items
                            // --------------------------------------------------------------------------------
                            bool otChanges = OMXUtility.IsDate1Greater(dependentContact.ModifiedDate, ewsContact.LastModifiedTime);
          
                            // Update Exchange, if OT has changes
                            // --------------------------------------------------------------------------------
                            if (otChanges)
                            {
                                _logger.Trace("[Contact Module] OT has latest changes. Updating EWS contact.");

                                _ewsService.UpdateEWSContact(exchangeService, contactFolderToSync, ewsContact.UniqueID, dependentContact, OMXUtility.ContactType.OTDependent);
                            }
                            // Update OT, if Exchange has changes
                            else if (employee.ExchangeUpdateContacts && !otChanges)
                            {
                                _logger.Trace("[Task Module] Exchange has latest changes. Updating OT dependent contact.");

                                //Matched to existing OT contact, set EWS ID and update OT contact with EW contact details
                                ewsContact.OTLinkID = dependentContact.OTLinkID;
                                
                                _ewsService.SetEWSContactOTLinkID(exchangeService, ewsContact.UniqueID, dependentContact.OTLinkID);

                                // Updates the dependent by FamilyInfoID after the Exchange item
                                // has been given the dependent's link.
                                _dependentService.UpdateDependentContact(dependentContact.FamilyInfoID, ewsContact);
                            }

                            // Remove orphan contents (EWS updated or VELVINIX updated, knock it out, regardless)
                            orphanEWSContacts.Remove(ewsContact);
                        }
                    }
                }
                catch (Exception ex)
                {
                    _logger.Debug($"[Contact Module] Failed to sync dependent contact with ID: {dependentContact.FamilyInfoID} to Exchange.", ex);
                }
            }
        }

        /// <summary>
        /// Final step for Exchange items no OT record claimed. An item that still has an OTLinkID
        /// is deleted from Exchange. An unlinked item is imported into OT when adds are enabled.
        /// When adds are disabled, unlinked items are left alone. Each item has its own try block,
        /// so one failure does not stop the others.
        /// </summary>
        private void ProcessEWSOrphans(ExchangeService exchangeService, EmployeeModel employee, List<EWSContactModel> orphanEWSContacts)
        {
            int employeeCreatedContacts = 0, employeeDeletedContacts = 0;
            // Local list that exists only to satisfy AddContactToOT's ref parameter. It is
            // discarded when the method returns.
            List<string> processedEWSContactUniqueIDs = new List<string>();

            foreach (EWSContactModel ewsOrphan in orphanEWSContacts)
            {
                try
                {
                    // VELVINIX unmatched contact, delete EWS contact if OT contact matched by ID at one point
                    // --------------------------------------------------------------------------------
                    if (!string.IsNullOrWhiteSpace(ewsOrphan.OTLinkID))
                    {
                        _logger.Trace("[Task Module] EWS Orphan has a OTLinkID. Will delete EWS contact as it could no longer be mathced in OT.");

                        // Takes the Exchange item out of the mailbox. The OT side is not touched.
                        _ewsService.DeleteEWSContact(exchangeService, ewsOrphan.UniqueID);

                        employeeDeletedContacts++;
                    }
                    //VELVINIX unmatched contact, create VELVINIX contact if contained rule
                    // --------------------------------------------------------------------------------
                    else if (employee.ExchangeAddContacts && string.IsNullOrWhiteSpace(ewsOrphan.OTLinkID))
                    {
                        _logger.Trace("[OMX] [Contact Module] EWS Orphan has no OTLinkID. Adding EWS orphan to OT.");

                        // Runs the full import path, including the duplicate-name check and the
                        // main-or-alternate decision.
                        AddContactToOT(ewsOrphan.UniqueID, exchangeService, ref processedEWSContactUniqueIDs);
                        
                        // Incremented whenever AddContactToOT returns without throwing, including
                        // when it skipped the item as a duplicate or for blank names. The summary
                        // can therefore overstate how many contacts were added.
                        employeeCreatedContacts++;
                    }
                }
                catch (Exception ex)
                {
                    _logger.Debug($"[OMX] [Contact Module] Failed to process Exchange contact with unique id = {ewsOrphan.UniqueID}.", ex);
                }
            }

            // The orphan total is the length of the list after the sync steps removed their pairs.
            _logger.Trace($"[OMX] [Contact Module] Added {employeeCreatedContacts} unlinked Exchange contact(s) to VELVINIX and deleted {employeeDeletedContacts} contact(s) from EWS out of {orphanEWSContacts.Count()} EWS orphan contact(s).");
        }

        /// <summary>
        /// OT-to-Exchange refresh for records that are already linked. The three passes share one
        /// list of linked Exchange items and remove each item they pair, so a later pass cannot
        /// reuse it. The alternate and dependent passes always run, but the lists
        /// GetAllSyncedAndUnsyncedContacts returns for them are empty when the matching employee
        /// switch is off.
        /// </summary>
        public void UpdateSyncedEWSContacts(ExchangeService exchangeService, FolderId contactFolderToSync, List<EWSContactModel> unProcessedSyncedExchangeContacts, List<OTContactModel> syncedMainOTContacts, List<AlternateModel> syncedAltOTContacts, List<DependentModel> syncedDepOTContacts)
        {
            _logger.Trace("[Task Module] Updating EWS Tasks with matching OT main contacts.");

            // Main contacts go first, so their Exchange items are consumed before the alternate
            // and dependent passes search the same list.
            UpdateSyncedMainEWSContacts(exchangeService, contactFolderToSync, syncedMainOTContacts, unProcessedSyncedExchangeContacts);
            
            _logger.Trace("[Task Module] Updating EWS Tasks with matching OT alt contacts.");

            UpdateSyncedAlternateEWSContacts(exchangeService, contactFolderToSync, syncedAltOTContacts, unProcessedSyncedExchangeContacts);
            
            _logger.Trace("[Task Module] Updating EWS Tasks with matching OT dependent contacts.");
            
            UpdateSyncedDependentEWSContacts(exchangeService, contactFolderToSync, syncedDepOTContacts, unProcessedSyncedExchangeContacts);
        }

        /// <summary>
        /// For each linked OT main contact, it pairs the first remaining Exchange item with an
        /// identical OTLinkID and pushes OT's data when IsDate1Greater favours OT. When no Exchange
        /// item carries the link any more, the contact is created again in Exchange. This pass only
        /// writes to Exchange and never updates OT.
        /// </summary>
        private void UpdateSyncedMainEWSContacts(ExchangeService exchangeService, FolderId contactFolderToSync, List<OTContactModel> syncedMainOTContacts, List<EWSContactModel> unProcessedSyncedExchangeContacts)
        {
            foreach (OTContactModel otContact in syncedMainOTContacts)
            {
                try
                {
                    _logger.Trace("[Contact Module] Trying to find a matching OT main contact.");

                    // Exact string equality on the link, such as "OTMain-12" against "OTMain-12".
                    // FirstOrDefault takes the first when several items carry the same link.
                    EWSContactModel matchingEwsItem = unProcessedSyncedExchangeContacts.FirstOrDefault(x => x.OTLinkID == otContact.OTLinkID);

                    if (matchingEwsItem != null)
                    {
                        _logger.Trace("[Contact Module] Main Contact match found. Checking modified dates.");

                        // Removed before the date check, so the item counts as handled even when
                        // no update is needed or the update throws.
                        unProcessedSyncedExchangeContacts.Remove(matchingEwsItem);

                        // When IsDate1Greater is false for the OT record, nothing is written.
                        // Exchange-side edits to linked items reach OT through the subscription or
                        // catch-up path instead.
                        if (OMXUtility.IsDate1Greater(otContact.ModifiedDate, matchingEwsItem.LastModifiedTime))
                        {
                            _logger.Trace("[Contact Module] OT has latest changes. Updating EWS contact.");

                            _ewsService.UpdateEWSContact(exchangeService, contactFolderToSync, matchingEwsItem.UniqueID, otContact, OMXUtility.ContactType.OTMain);
                        }
                    }
                    else
                    {
                        _logger.Trace("[Contact Module] Main contact match not found. Readding main contact to Exchange.");

                        // Recreation does not check the orphan list, so an item that lost its link
                        // is not reused here.
                        _ewsService.CreateNewEWSContact(exchangeService, contactFolderToSync, otContact, OMXUtility.ContactType.OTMain);
                    }
                }
                catch (Exception ex)
                {
                    _logger.Debug($"[Contact Module] Failed to update OT main contact with ID: {otContact.ContactID} to Exchange.", ex);
                }
            }
        }

        /// <summary>
        /// Alternate version of the refresh pass: pair by exact OTLinkID, remove the pair, push OT
        /// if newer, otherwise create the alternate again in Exchange. It writes only to Exchange.
        /// </summary>
        private void UpdateSyncedAlternateEWSContacts(ExchangeService exchangeService, FolderId contactFolderToSync, List<AlternateModel> syncedAltOTContacts, List<EWSContactModel> unProcessedSyncedExchangeContacts)
        {
            foreach (AlternateModel alt in syncedAltOTContacts)
            {
                try
                {
                    _logger.Trace("[Contact Module] Trying to find a matching OT alt contact.");

                    EWSContactModel matchingEwsItem = unProcessedSyncedExchangeContacts.FirstOrDefault(x => x.OTLinkID == alt.OTLinkID);

                    if (matchingEwsItem != null)
                    {
                        _logger.Trace("[Contact Module] Alt Contact match found. Checking modified dates.");

                        unProcessedSyncedExchangeContacts.Remove(matchingEwsItem);

                        if (OMXUtility.IsDate1Greater(alt.ModifiedDate, matchingEwsItem.LastModifiedTime))
                        {
                            _logger.Trace("[Contact Module] OT has latest changes. Updating EWS contact.");

                            _ewsService.UpdateEWSContact(exchangeService, contactFolderToSync, matchingEwsItem.UniqueID, alt, OMXUtility.ContactType.OTAlternate);
                        }
                    }
                    else
                    {
                        _logger.Trace("[Contact Module] Alt contact match not found. Readding alt contact to Exchange.");

                        _ewsService.CreateNewEWSContact(exchangeService, contactFolderToSync, alt, OMXUtility.ContactType.OTAlternate);
                    }
                }
                catch (Exception ex)
                {
                    _logger.Debug($"[Contact Module] Failed to update OT alt contact with ID: {alt.AltContactID} to Exchange.", ex);
                }
            }
        }

        /// <summary>
        /// Dependent version of the refresh pass, identical in flow to the alternate pass, with
        /// failures logged under FamilyInfoID.
        /// </summary>
        private void UpdateSyncedDependentEWSContacts(ExchangeService exchangeService, FolderId contactFolderToSync, List<DependentModel> syncedDepOTContacts, List<EWSContactModel> unProcessedSyncedExchangeContacts)
        {
            foreach (DependentModel dependent in syncedDepOTContacts)
            {
                try
                {
                    _logger.Trace("[Contact Module] Trying to find a matching OT dependent contact.");

                    EWSContactModel matchingEwsItem = unProcessedSyncedExchangeContacts.FirstOrDefault(x => x.OTLinkID == dependent.OTLinkID);

                    if (matchingEwsItem != null)
                    {
                        _logger.Trace("[Contact Module] Dependent Contact match found. Checking modified dates.");

                        unProcessedSyncedExchangeContacts.Remove(matchingEwsItem);

                        if (OMXUtility.IsDate1Greater(dependent.ModifiedDate, matchingEwsItem.LastModifiedTime))
                        {
                            _logger.Trace("[Contact Module] OT has latest changes. Updating EWS contact.");

                            _ewsService.UpdateEWSContact(exchangeService, contactFolderToSync, matchingEwsItem.UniqueID, dependent, OMXUtility.ContactType.OTDependent);
                        }
                    }
                    else
                    {
                        _logger.Trace("[Contact Module] Dependent contact match not found. Readding dependent contact to Exchange.");

                        _ewsService.CreateNewEWSContact(exchangeService, contactFolderToSync, dependent, OMXUtility.ContactType.OTDependent);
                    }
                }
                catch (Exception ex)
                {
                    _logger.Debug($"[Contact Module] Failed to update OT dependent contact with ID: {dependent.FamilyInfoID} to Exchange.", ex);
                }
            }
        }

        /// <summary>
        /// Imports one Exchange item into OT. If any main, alternate or dependent record already
        /// uses the same company, first and last name, it stops early. Otherwise, when the item's
        /// names match an existing current main contact, it is added as an alternate under that
        /// contact; if not, it becomes a new main contact. The new OT link is written back to
        /// Exchange. It returns false only when the item is rejected for blank names.
        /// </summary>
        private bool AddContactToOT(string ewsUniqueID, ExchangeService exchangeService, ref List<string> processedEWSContactUniqueIDs)
        {
            _logger.Trace($"[Contact Module] Getting contact from Exchange to add into OT");

            // Get exchange contact
            // -------------------------------------------------------------
            EWSContactModel ewsContact = _ewsService.GetEWSContact(exchangeService, ewsUniqueID);

            // Check for OT contact name dupes 
            // -------------------------------------------------------------
            _logger.Trace("[Contact Module] Checking if name is already taken in the DB.");

            // Counts name clashes across all three OT tables. Main contacts are compared on their
            // own company and names. Alternates and dependents are compared on their parent main
            // contact's company plus their own first and last names. NULL columns compare as empty
            // text. For example, an item with company "Acme", given name "Ann" and surname "Lee"
            // is skipped if an alternate named Ann Lee exists under an Acme main contact.
            if (@"
                    select
                    (
	                    select
		                    count( * )
	                    from tblContacts
	                    where
                            isnull( fldCompanyName, '' ) = {0} and
                            isnull( fldFirstName, '' ) = {1} and
                            isnull( fldLastName, '' ) = {2}
                    )
                    +
                    (
	                    select
		                    count( * )
	                    from tblAltContacts a
	                    inner join tblContacts c on c.fldContactID = a.fldContactID
	                    where
                            isnull( c.fldCompanyName, '' ) = {0} and
                            isnull( a.fldFirstName, '' ) = {1} and
                            isnull( a.fldLastName, '' ) = {2}
                    )
                    +
                    (
	                    select
		                    count( * )
	                    from tblFamilyInfo f
	                    inner join tblContacts c on c.fldContactID = f.fldContactID
	                    where
                            isnull( c.fldCompanyName, '' ) = {0} and
                            isnull( f.fldFirstName, '' ) = {1} and
                            isnull( f.fldLastName, '' ) = {2}
                    )
                ".Fill(new object[] { ewsContact.CompanyName.ToSql(), ewsContact.GivenName.ToSql(), ewsContact.Surname.ToSql() }).RunScalar().As<int>() == 0)
            {
                // Matching uses the looser rules in FindOTMainMatch: company, "Last, First",
                // file-as, full-name and print-as comparisons. So the item can attach to a main
                // contact whose exact names differ from its own.
                _logger.Trace("[Contact Module] Checking if EWS contact can be matched to a main OT contact.");

                //Check to see if we can match OT contact to exchange contact (by CompanyName, First & LastName)
                // -------------------------------------------------------------
                OTContactModel otMainMatch = FindOTMainMatch(ewsContact, _contactService.GetContacts(x => x.Current));

                // Add contact if no match found
                // -------------------------------------------------------------
                if (otMainMatch == null)
                {
                    // When CompanyName is null, the "Surname, GivenName" text is tested instead. A
                    // non-null company name is tested as it is.
                    _logger.Trace("[Contact Module] No match found. Importing as a OT main contact.");

                    // At a minimum require a main contact to have either a company name or first&last name
                    // -------------------------------------------------------------
                    if (!(ewsContact.CompanyName ?? $"{ewsContact.Surname}, {ewsContact.GivenName}").HasValue())
                    {
                        _logger.Trace($"[OMX] [Contact Module] Excluded Exchange contact with unique id = {ewsContact.UniqueID} from import because the company name is blank.");

                        return false;
                    } 

                    // Create new OT main contact and match to exchange contact
                    // -------------------------------------------------------------
                    int newContactID = _contactService.CreateContact();

                    // Link format read back by every prefix check in this class. The id comes from
                    // the record just created.
                    string linkID = $"OTMain-{newContactID}";

                    //Matched to existing OT contact, set EWS ID and update OT contact with EW contact details
                    ewsContact.OTLinkID = linkID;
                    
                    // The link is written to Exchange before the OT record is filled, and the
                    // in-memory model is set first so UpdateContact receives the same link.
                    _ewsService.SetEWSContactOTLinkID(exchangeService, ewsContact.UniqueID, linkID);

                    // Passes 0 as the image source because the new OT record has no image of its
                    // own yet.
                    _contactService.UpdateContact(ewsContact, _ewsService.GetExchangeContactPicture(exchangeService, ewsUniqueID, 0));

                    //Processed
                    processedEWSContactUniqueIDs.Add(ewsContact.UniqueID);
                }
                else
                {
                    // Alternates need at least one name part. A blank company is allowed because
                    // the parent main contact supplies it.
                    _logger.Trace("[Contact Module] Match found. Importing as a OT alt contact.");

                    // At a minimum require a alt contact to have a first or last name
                    // -------------------------------------------------------------
                    if (!ewsContact.GivenName.HasValue() && !ewsContact.Surname.HasValue())
                    {
                        _logger.Trace($"[OMX] [Contact Module] Excluded Exchange contact with unique id = {ewsContact.UniqueID} from import because the first and last name is blank.");

                        return false;
                    }

                    // Create new OT alt contact and match to exchange contact
                    // -------------------------------------------------------------
                    int newAlternateID = _alternateService.CreateAlternateContact(_contactService.GetContactFromRepository(x => x.ContactID == otMainMatch.ContactID));

                    // Alternate links use the new AltContactID, not the parent's ContactID.
                    string linkID = $"OTAlt-{newAlternateID}";

                    //Matched to existing OT contact, set EWS ID and update OT contact with EW contact details
                    ewsContact.OTLinkID = linkID;
                    
                    _ewsService.SetEWSContactOTLinkID(exchangeService, ewsContact.UniqueID, linkID);
                    
                    // Fills the freshly created alternate from the Exchange item's details.
                    _alternateService.UpdateAlternateContact(newAlternateID, ewsContact);

                    //Processed
                    processedEWSContactUniqueIDs.Add(ewsContact.UniqueID);
                }

                return true;
            }
            else
            {
                _logger.Trace($"[OMX] [Contact Module] Excluded Exchange contact with unique id = {ewsContact.UniqueID} from import because the name is already taken in VELVINIX.");

                // Returns true even though nothing was added and the id is not recorded as
                // processed. Callers cannot tell a duplicate skip from a successful import by this
                // value.
                return true;
            }
        }

        /// <summary>
        /// Updates the OT record linked to an Exchange item, but only when the Exchange
        /// modification time is newer by IsDate1Greater. The branch is chosen by the link prefix
        /// (main, alt or dependent), checked in that order. If the link is null, the Contains
        /// checks throw at the latest, and the callers' catch blocks log it. Updated items are
        /// appended to processedEWSContactUniqueIDs.
        /// </summary>
        private void UpdateOTContact(string exchangeUniqueID, DateTime exchangeModifiedDate, ExchangeService exchangeService, ref List<string> processedEWSContactUniqueIDs)
        {
            _logger.Trace($"[Contact Module] Getting contact from Exchange to update matching contact in OT.");

            EWSContactModel ewsContact = _ewsService.GetEWSContact(exchangeService, exchangeUniqueID);

            // The id is taken from the link before the prefix is known. Each branch then looks it
            // up in its own table: ContactID, AltContactID or FamilyInfoID.
            int contactID = OMXUtility.GetOTIDFromLinkID(ewsContact.OTLinkID);

            // The prefix decides which OT table is read. A link such as "OTMain-7" is looked up as
            // main contact 7 and never in the alternate table.
            if (ewsContact.OTLinkID.Contains("OTMain-"))
            {
                _logger.Trace($"[Contact Module] EWS contact is a OT main contact. Getting matching OT main contact and checking modified dates.");

                OTContactModel otContact = _contactService.GetContact(x => x.ContactID == contactID);

                //Get VELVINIX changes
                bool exchangeChanges = OMXUtility.IsDate1Greater(exchangeModifiedDate, otContact.ModifiedDate);

                //Update VELVINIX if has changes
                if (exchangeChanges)
                {
                    _logger.Trace("[Contact Module] Exchange has the latest change. Updating OT main contact.");

                    // Sends the OT record's ImageSource with the picture request for the Exchange
                    // item.
                    _contactService.UpdateContact(ewsContact, _ewsService.GetExchangeContactPicture(exchangeService, exchangeUniqueID, otContact.ImageSource));

                    processedEWSContactUniqueIDs.Add(ewsContact.UniqueID);
                }
            }
            else if (ewsContact.OTLinkID.Contains("OTAlt-"))
            {
                _logger.Trace($"[Contact Module] EWS contact is a OT alt contact. Getting matching OT alt contact and checking modified dates.");

                AlternateModel altContact = _alternateService.GetAlternateContact(x => x.AltContactID == contactID);

                //Get VELVINIX changes
                bool exchangeChanges = OMXUtility.IsDate1Greater(exchangeModifiedDate, altContact.ModifiedDate);

                //Update VELVINIX if has changes
                if (exchangeChanges)
                {
                    _logger.Trace("[Contact Module] Exchange has the latest change. Updating OT alt contact.");

                    _alternateService.UpdateAlternateContact(altContact.AltContactID, ewsContact);

                    processedEWSContactUniqueIDs.Add(ewsContact.UniqueID);
                }
            }

            else if (ewsContact.OTLinkID.Contains("OTDep-"))
            {
                _logger.Trace($"[Contact Module] EWS contact is a OT dependent contact. Getting matching OT dependent contact and checking modified dates.");

                DependentModel dependentContact = _dependentService.GetDependentContact(x => x.FamilyInfoID == contactID);

                //Get VELVINIX changes
                bool exchangeChanges = OMXUtility.IsDate1Greater(exchangeModifiedDate, dependentContact.ModifiedDate);

                //Update VELVINIX if has changes
                if (exchangeChanges)
                {
                    _logger.Trace("[Contact Module] Exchange has the latest change. Updating OT dependent contact.");

                    _dependentService.UpdateDependentContact(dependentContact.FamilyInfoID, ewsContact);

                    processedEWSContactUniqueIDs.Add(ewsContact.UniqueID);
                }
            }
            else
            {
                // A link with none of the three prefixes leaves OT untouched and adds nothing to
                // the processed list.
                _logger.Trace($"[OMX] [Contact Module] Exchange Contact with unique id = {ewsContact.UniqueID} could not be updated because no OT match could be found");
            }
        }

        /// <summary>
        /// Deletes the OT record linked to an Exchange item that was removed or moved out of the
        /// sync folder. The item is fetched by id, so it must still exist somewhere in the mailbox.
        /// The OT record is removed only when the Exchange time is newer by IsDate1Greater. It then
        /// returns true and records the OT link in deletedIDs. When the OT side is newer, it
        /// returns false and keeps the record.
        /// </summary>
        private bool DeleteOTContact(string ewsUniqueID, DateTime exchangeModifiedDate, ExchangeService exchangeService, ref List<string> deletedIDs)
        {
            _logger.Trace($"[Contact Module] Getting deleted EWS contact from Exchange. Assuming deleted contact is not permanently deleted.");

            // Get exchange contact
            // -------------------------------------------------------------
            EWSContactModel ewsContact = _ewsService.GetEWSContact(exchangeService, ewsUniqueID);

            // Parsed once, then used against whichever table the prefix selects below.
            int contactID = OMXUtility.GetOTIDFromLinkID(ewsContact.OTLinkID);

            if (ewsContact.OTLinkID.Contains("OTMain-"))
            {
                _logger.Trace("[Contact Module] Deleted EWS contact is a OT main contact. Getting the matching OT main contact and checking modified dates.");

                OTContactModel otMainContact = _contactService.GetContact(x => x.ContactID == contactID);

                // When OT has the newer edit, the delete loses and the OT main contact stays.
                if (OMXUtility.IsDate1Greater(exchangeModifiedDate, otMainContact.ModifiedDate))
                {
                    _logger.Trace($"[Contact Module] Deleting OT main contact with ID: {otMainContact.ContactID}.");

                    _contactService.DeleteContact(otMainContact.ContactID);

                    // The OT record's own OTLinkID is recorded, not the Exchange unique id, so
                    // deletedIDs holds OT-side identifiers.
                    deletedIDs.Add(otMainContact.OTLinkID);

                    return true;
                }
                else
                {
                    return false;
                }
            }
            else if (ewsContact.OTLinkID.Contains("OTAlt-"))
            {
                _logger.Trace("[Contact Module] Deleted EWS contact is a OT alt contact. Getting the matching OT alt contact and checking modified dates.");

                AlternateModel altContact = _alternateService.GetAlternateContact(x => x.AltContactID == contactID);

                if (OMXUtility.IsDate1Greater(exchangeModifiedDate, altContact.ModifiedDate))
                {
                    _logger.Trace($"[Contact Module] Deleting OT alt contact with ID: {altContact.AltContactID}.");

                    _alternateService.DeleteAlternateContact(altContact.AltContactID);

                    deletedIDs.Add(altContact.OTLinkID);

                    return true;
                }
                else
                {
                    return false;
                }
            }
            else if (ewsContact.OTLinkID.Contains("OTDep-"))
            {
                _logger.Trace("[Contact Module] Deleted EWS contact is a OT dependent contact. Getting the matching OT dependent contact and checking modified dates.");

                DependentModel dependentContact = _dependentService.GetDependentContact(x => x.FamilyInfoID == contactID);

                if (OMXUtility.IsDate1Greater(exchangeModifiedDate, dependentContact.ModifiedDate))
                {
                    _logger.Trace($"[Contact Module] Deleting OT dependent contact with ID: {dependentContact.FamilyInfoID}.");

                    _dependentService.DeleteDependentContact(dependentContact.FamilyInfoID);

                    deletedIDs.Add(dependentContact.OTLinkID);

                    return true;
                }
                else
                {
                    return false;
                }
            }
            else
            {
                // Also reached for an empty link. It returns true without touching OT, so callers
                // count it as handled.
                _logger.Trace($"[OMX] [Contact Module] Skipping deleting contact with unique id = {ewsUniqueID} since it was already deleted from OT");

                return true;
            }
        }

        /// <summary>
        /// Builds every list the two OT-to-Exchange passes need. Exchange items in the sync folder
        /// are split by whether OTLinkID is blank. Current OT main contacts are split by whether
        /// some linked item's link prefix and id point at them. Alternates and dependents are split
        /// the same way only when their employee switch is on; otherwise both of their lists stay
        /// empty. The Exchange side is fetched without a date filter.
        /// </summary>
        public void GetAllSyncedAndUnsyncedContacts(ExchangeService exchangeService, FolderId contactFolderToSync, EmployeeModel employee, out List<EWSContactModel> syncedEWSContacts, out List<EWSContactModel> orphanEWSContcts, out List<OTContactModel> syncedMainOTContacts, out List<OTContactModel> unsyncedMainOTContacts, out List<AlternateModel> syncedAltOTContacts, out List<AlternateModel> unsyncedAltOTContacts, out List<DependentModel> syncedDepOTContacts, out List<DependentModel> unsyncedDepOTContacts)
        {
            _logger.Trace("[Contact Module] Getting all EWS contacts.");

            // Assigned first so every out parameter has an empty list when the alt or dependent
            // switch is off.
            syncedAltOTContacts     = new List<AlternateModel>();
            unsyncedAltOTContacts   = new List<AlternateModel>();
            syncedDepOTContacts     = new List<DependentModel>();
            unsyncedDepOTContacts   = new List<DependentModel>();

            // Get all Exchange contacts from desired contact folder
            List<EWSContactModel> allEwsContacts = _ewsService.GetEWSContacts(exchangeService, contactFolderToSync);

            // EWS contacts (not orphaned)
            syncedEWSContacts = allEwsContacts.Where(x => !string.IsNullOrWhiteSpace(x.OTLinkID)).ToList();

            // EWS contacts (orphaned)
            orphanEWSContcts = allEwsContacts.Where(x => string.IsNullOrWhiteSpace(x.OTLinkID)).ToList();
            
            // --------------------------------------------------------------------------------
            // OT contacts - get all OT contacts
            // --------------------------------------------------------------------------------
            _logger.Trace("[Contact Module] Getting synced OT main contact IDs from EWS contacts and getting all OT main contacts.");

            // Items with other prefixes are ignored here. For example, if linked ids are 5 and 8
            // and the current main contacts are 5, 6 and 7, then synced is {5} and unsynced is {6,
            // 7}. Id 8 appears in neither list.
            List<int> syncedMainOTContactIDs = syncedEWSContacts.Where(x => x.OTLinkID.Contains("OTMain-")).Select(x => OMXUtility.GetOTIDFromLinkID(x.OTLinkID)).ToList();

            // Only current main contacts are considered, so a linked item pointing at a
            // non-current contact leaves no OT record in either list.
            var allMainOTContacts = _contactService.GetContacts(x => x.Current).ToList();

            // OT contacts (synced)
            syncedMainOTContacts = allMainOTContacts.Where(x => syncedMainOTContactIDs.Contains(x.ContactID)).ToList();

            // OT contacts (unsynced)
            unsyncedMainOTContacts = allMainOTContacts.Where(x => !syncedMainOTContactIDs.Contains(x.ContactID)).ToList();

            // Only get alternate contacts if employee setting says it can also sync alternate contacts
            if (employee.ExchangeSyncAlts)
            {
                _logger.Trace("[Contact Module] Getting synced OT alt contact IDs from EWS contacts and getting all OT alt contacts.");

                // Get synced IDs of alt OT contacts
                List<int> syncedAltOTContactIDs = syncedEWSContacts.Where(x => x.OTLinkID.Contains("OTAlt-")).Select(x => OMXUtility.GetOTIDFromLinkID(x.OTLinkID)).ToList();

                // The full alternate list is split by AltContactID against the ids parsed from
                // "OTAlt-" links.
                var allAltOTContacts = _alternateService.GetAlternateContacts().ToList();

                // Alt OT contacts (synced)
                syncedAltOTContacts = allAltOTContacts.Where(x => syncedAltOTContactIDs.Contains(x.AltContactID)).ToList();
                
                // Alt OT contacts (unsynced)
                unsyncedAltOTContacts = allAltOTContacts.Where(x => !syncedAltOTContactIDs.Contains(x.AltContactID)).ToList();
            }

            // Only get dependent contacts if employee setting says it can also sync dependent contacts
            if (employee.ExchangeSyncDependents)
            {
                _logger.Trace("[Contact Module] Getting synced OT dependent contact IDs from EWS contacts and getting all OT dependent contacts.");

                // Get synced dependents
                List<int> syncedDepOTContactIDs = syncedEWSContacts.Where(x => x.OTLinkID.Contains("OTDep-")).Select(x => OMXUtility.GetOTIDFromLinkID(x.OTLinkID)).ToList();

                // Dependents are split by FamilyInfoID against the ids from "OTDep-" links.
                var allDepContacts = _dependentService.GetDependentContacts().ToList();

                // Dependent OT contacts (synced)
                syncedDepOTContacts = allDepContacts.Where(x => syncedDepOTContactIDs.Contains(x.FamilyInfoID)).ToList();

                // Dependent OT contacts (unsynced)
                unsyncedDepOTContacts = allDepContacts.Where(x => !syncedDepOTContactIDs.Contains(x.FamilyInfoID)).ToList();
            }
        }

        /// <summary>
        /// Collects OT ids to refresh after a sync, keyed by contact type. Main contacts are always
        /// included. Alternate and dependent entries are added only when their employee switch is
        /// on. For alternates and dependents the value is each record's ContactID, the same field
        /// compared with main contact ids elsewhere in this class, so a main contact with several
        /// alternates appears once per alternate.
        /// </summary>
        public Dictionary<ContactType, List<int>> GetContactIDsToUpdate( EmployeeModel employee )
        {
            _logger.Trace("[Contact Module] Getting all OT contacts to get IDs in order to refresh OT after sync completion.");

            var contactsToReturn = new Dictionary<ContactType, List<int>>();

            _logger.Trace("[Contact Module] Getting main OT contacts.");

            // Get main OT contacts
            var mainOTContacts = _contactService.GetContacts(x => x.Current).ToList();

            // Add throws on a duplicate key. Each key is added at most once per call, so the fresh
            // dictionary never clashes.
            contactsToReturn.Add(
                ContactType.Main,
                mainOTContacts.Select(x => x.ContactID).ToList()
                );

            // If employee is set to sync with alternate OT contacts, return IDs as well
            // --------------------------------------------------------------------------------
            if (employee.ExchangeSyncAlts)
            {
                _logger.Trace("[Contact Module] Getting alternates.");

                // Get alt OT contacts
                var altOTContacts = _alternateService.GetAlternateContacts().ToList();

                // Selects ContactID, not AltContactID.
                contactsToReturn.Add(
                    ContactType.Alternate,
                    altOTContacts.Select(x => x.ContactID).ToList()
                    );
            }

            // If employee is set to sync with dependent OT contacts, return IDs as well
            // --------------------------------------------------------------------------------
            if (employee.ExchangeSyncDependents)
            {
                _logger.Trace("[Contact Module] Getting dependents.");

                // Get dependent OT contacts
                var dependentOTContacts = _dependentService.GetDependentContacts().ToList();

                contactsToReturn.Add(
                    ContactType.Dependent,
                    dependentOTContacts.Select(x => x.ContactID).ToList()
                    );
            }

            return contactsToReturn;
        }
        #endregion

        #region Private - Contact Filters
        /// <summary>
        /// Returns true when the main contact must not be synced for this employee. The checks run
        /// in order and the first failing rule decides. The rules are: private contacts owned by
        /// someone else; other offices for non-admins; then account manager, office, contact group,
        /// contact type, entity type and profession filters. An empty filter list means no
        /// restriction from that filter.
        /// </summary>
        private bool ExcludeMainContactFromSync(OTContactModel mainContact, EmployeeModel employee)
        {
            _logger.Trace($"[OMX] Checking if main OT contact with id = '{mainContact.ContactID}' should not be synced");

            // The group manager is built before any check and disposed on every return path by the
            // using block, even when an earlier rule returns before groups are consulted.
            using (ContactGroupManager manager = new ContactGroupManager(mainContact.ContactID, 1, true))
            {
                //Don't sync private contacts to other reps
                if (mainContact.ContactTypeID == 2 /*private*/ && mainContact.OwnerID != employee.EmployeeID)
                {
                    _logger.Trace($"[OMX] Excluding contact with id = '{mainContact.ContactID}' because it is a private contact that does not belong to employee with id = '{employee.EmployeeID}'");

                    return true;
                }

                //Rep and admin can only see contacts in their office, so don't sync contacts that belong to different offices
                if (!OMXUtility.IsEmpolyeeAdmin(employee) && mainContact.CompanyID != employee.CompanyID)
                {
                    _logger.Trace($"[OMX] Excluding contact with id = '{mainContact.ContactID}' because employee with id = '{employee.EmployeeID}' is not a super user or super admin and the contact belongs to another office.");

                    return true;
                }

                //Check account manager
                if (employee.ExchangeAccountManagersToSync.Count > 0 && !employee.ExchangeAccountManagersToSync.Contains(mainContact.AssignedEmpID))
                {
                    // A contact passes only when its AssignedEmpID is one of the chosen account
                    // managers.
                    _logger.Trace($"[OMX] Excluding contact with id = '{mainContact.ContactID}' because the contact's account manager does not match any of the selected account managers in the sync settings.");

                    return true;
                }

                //Check offices
                if (employee.ExchangeOfficesToSync.Count > 0 && !employee.ExchangeOfficesToSync.Contains(mainContact.CompanyID))
                {
                    _logger.Trace($"[OMX] Excluding contact with id = '{mainContact.ContactID}' because the contact's office id does not match any of the selected offices in the sync settings.");

                    return true;
                }

                //Check contact groups
                if (employee.ExchangeContactGroupsToSync.Count > 0 && !manager.Any(group => employee.ExchangeContactGroupsToSync.Contains(group.ContactGroupID)))
                {
                    // A contact passes when at least one of its groups is among the selected
                    // groups. A contact with no groups fails whenever a group filter is set.
                    _logger.Trace($"[OMX] Excluding contact with id = '{mainContact.ContactID}' because the contact does not belong in any of the selected contact groups in the sync settings.");

                    return true;
                }

                //Check contact types
                if (employee.ExchangeContactTypesToSync.Count > 0 && !employee.ExchangeContactTypesToSync.Contains(mainContact.ContactTypeID))
                {
                    _logger.Trace($"[OMX] Excluding contact with id = '{mainContact.ContactID}' because the contact's contact type does not match any of the selected contact types in the sync settings.");

                    return true;
                }

                //Check entity types
                if (employee.ExchangeEntityTypesToSync.Count > 0 && !employee.ExchangeEntityTypesToSync.Contains(mainContact.EntityTypeID))
                {
                    _logger.Trace($"[OMX] Excluding contact with id = '{mainContact.ContactID}' because the contact's entity type does not match any of the selected entity types in the sync settings.");

                    return true;
                }

                //Check professions
                if (employee.ExchangeProfessionsToSync.Count > 0 && !employee.ExchangeProfessionsToSync.Contains(mainContact.ProfessionID))
                {
                    _logger.Trace($"[OMX] Excluding contact with id = '{mainContact.ContactID}' because the contact's profession ID does not match any of the selected professions in the sync settings.");

                    return true;
                }
            }

            // Reached only when every configured filter accepted the contact.
            return false;
        }

        /// <summary>
        /// Filter for alternates, limited to contact groups and profession; office, owner and type
        /// rules are not applied to alternates here. The group manager is built from the
        /// alternate's ContactID with the second argument 2. Empty filter lists mean no
        /// restriction.
        /// </summary>
        private bool ExcludeAltFromSync(AlternateModel altDetails, EmployeeModel employee)
        {
            _logger.Trace($"[OMX] Checking if alt OT contact with id = '{altDetails.AltContactID}' should not be synced");

            using (ContactGroupManager manager = new ContactGroupManager(altDetails.ContactID, 2, true))
            {
                //Check contact groups
                if (employee.ExchangeContactGroupsToSync.Count > 0 && !manager.Any(group => employee.ExchangeContactGroupsToSync.Contains(group.ContactGroupID)))
                {
                    _logger.Trace($"[OMX] Excluding Alternate with id = '{altDetails.ContactID}' because it does not belong in any of the selected contact groups in the sync settings.");

                    return true;
                }

                //Check professions
                if (employee.ExchangeProfessionsToSync.Count > 0 && !employee.ExchangeProfessionsToSync.Contains(altDetails.ProfessionID))
                {
                    _logger.Trace($"[OMX] Excluding Alternate with id = '{altDetails.ContactID}' because it's profession ID does not match any of the selected professions in the sync settings.");

                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Dependent counterpart of ExcludeAltFromSync: only contact-group and profession filters
        /// apply, with the group manager built from the dependent's ContactID and 3.
        /// </summary>
        private bool ExcludeDependentFromSync(DependentModel dependentDetails, EmployeeModel employee)
        {
            _logger.Trace($"[OMX] Checking if dependent OT contact with id = '{dependentDetails.FamilyInfoID}' should not be synced");

            using (ContactGroupManager manager = new ContactGroupManager(dependentDetails.ContactID, 3, true))
            {
                //Check contact groups
                if (employee.ExchangeContactGroupsToSync.Count > 0 && !manager.Any(group => employee.ExchangeContactGroupsToSync.Contains(group.ContactGroupID)))
                {
                    _logger.Trace($"[OMX] Excluding Dependent with id = '{dependentDetails.ContactID}' because it does not belong in any of the selected contact groups in the sync settings.");

                    return true;
                }

                //Check professions
                if (employee.ExchangeProfessionsToSync.Count > 0 && !employee.ExchangeProfessionsToSync.Contains(dependentDetails.ProfessionID))
                {
                    _logger.Trace($"[OMX] Excluding Dependent with id = '{dependentDetails.ContactID}' because it's profession ID does not match any of the selected professions in the sync settings.");

                    return true;
                }
            }

            return false;
        }
        #endregion

        #region Private - Match Methods

        /// <summary>
        /// Chooses whether IsMatch reports equality (Is) or inequality (IsNot) of the two
        /// normalised strings.
        /// </summary>
        private enum RuleOperator
        {
            Is,
            IsNot
        }

        /// <summary>
        /// Flag values are distinct powers of two, so any combination can be ORed together and
        /// tested with HasFlag.
        /// </summary>
        [Flags]
        private enum RuleOption
        {
            None = 0,
            IgnorePunctuation = 1,
            IgnoreBusinessType = 2,
            IgnoreBusinessTitle = 4,
            ConvertAmpersand = 8,
            ValueRequired = 16
        };

        /// <summary>
        /// Compares two strings after normalising both the same way. Each is lower-cased and
        /// trimmed. Then the enabled rules run in a fixed order: empty check, ampersand, titles,
        /// business types, punctuation. For example, "Acme &amp; Sons, Inc." becomes "acme and
        /// sons, inc.", then "acme and sons,", then "acme and sons", which equals "Acme and Sons
        /// LLC" after its "llc" is dropped.
        /// </summary>
        private bool IsMatch(string input1, string input2, RuleOperator ruleOperator, RuleOption rule = RuleOption.None)
        {
            _logger.Trace("Cleaning up inputs.");

            // Lower-casing here makes every comparison case-insensitive. Trimming makes leading
            // and trailing spaces irrelevant.
            input1 = input1.IfNull("").ToString().ToLower().Trim();
            input2 = input2.IfNull("").ToString().ToLower().Trim();

            // Applies the same replacement to both inputs and re-trims them, so removing a leading
            // or trailing word does not leave an outer space behind.
            Action<string, string> RegexReplace = (string pattern, string replaceWith) => {
                input1 = Regex.Replace(input1, pattern, replaceWith).Trim();
                input2 = Regex.Replace(input2, pattern, replaceWith).Trim();
            };

            // Runs before any replacement, so it tests the trimmed text only. A value that becomes
            // empty after titles or types are stripped still passes this check.
            if (rule.HasFlag(RuleOption.ValueRequired))
            {
                _logger.Trace("Applying rule that both inputs must have values.");

                if (input1 == string.Empty || input2 == string.Empty)
                {
                    return false;
                }
            }

            if (rule.HasFlag(RuleOption.ConvertAmpersand))
            {
                _logger.Trace("Applying rule that ampersands must be converted to and for both inputs.");

                // Matches "&" with or without a space on either side, so "a&b" and "a & b" both
                // become "a and b".
                var pattern = @" ?& ?";
                var replaceWith = @" and ";

                RegexReplace(pattern, replaceWith);
            }

            if (rule.HasFlag(RuleOption.IgnoreBusinessTitle))
            {
                _logger.Trace("Applying rule that both inputs must ignore business titles.");

                // Drops whole-word degree and title tokens with an optional trailing dot, such as
                // "jane doe cpa." becoming "jane doe". A token inside a word, like "mba" in
                // "embassy", is kept because of the lookarounds.
                var pattern = @"(?<=(^| ))(cpa|cpe|mba|phd|cfp|ltc|csa)\.?(?=($| ))";
                var replaceWith = string.Empty;

                RegexReplace(pattern, replaceWith);
            }

            if (rule.HasFlag(RuleOption.IgnoreBusinessType))
            {
                _logger.Trace("Applying rule that both inputs must ignore business types.");

                // Drops whole-word business-type tokens such as "llc", "inc" or "p.c." with an
                // optional dot. The token must be bounded by a space or an end, so "co.," followed
                // by a comma is not matched at this stage.
                var pattern = @"(?<=(^| ))(corp|inc|co|ltd|llc|l\.?c|lllp|llp|lp|pllc|p\.?c|s\.?p)\.?(?=($| ))";
                var replaceWith = string.Empty;

                RegexReplace(pattern, replaceWith);
            }

            if (rule.HasFlag(RuleOption.IgnorePunctuation))
            {
                _logger.Trace("Applying rule that both inputs must ignore punctuations.");

                // Removes periods, exclamation and question marks, commas, semicolons, colons and
                // en/em dashes. Hyphens and apostrophes stay, so "o'brien" keeps its apostrophe.
                var pattern = @"[.!,;:–—?]";
                var replaceWith = string.Empty;

                RegexReplace(pattern, replaceWith);
            }

            // With no rules, Is and IsNot reduce to a case-insensitive, trimmed equality test.
            switch (ruleOperator)
            {
                case RuleOperator.Is:
                    _logger.Trace("Checking that input1 is equal to input2.");

                    return input1 == input2;

                case RuleOperator.IsNot:
                    _logger.Trace("Checking that input1 is not equal to input2.");

                    return input1 != input2;

                // Only reached if a value outside the two defined operators is passed.
                default: throw new ArgumentException("Operator required!");
            }
        }

        /// <summary>
        /// Searches unlinked Exchange items for one that matches an OT main contact, in three
        /// rounds of decreasing strictness. The first item satisfying the current round wins, so
        /// list order settles ties. A round is tried only when every earlier round found nothing.
        /// Returns null when no round matches, including when the list is empty.
        /// </summary>
        private EWSContactModel FindEWSContactMatch( OTContactModel otContact, List<EWSContactModel> orphanEWSContacts )
        {
            _logger.Trace("[Contact Module] Trying to see if a EWS contact can be matched to the OT main contact.");

            EWSContactModel orphanContactMatch = null;
            bool isMatch = false;

            //Find a match for the OT contact in exchange
            //For loop to say that if one fails move to the next.
            //If no match the if will fail and a new contact will be created

            for (int round = 1; round <= 3; round++)
            {
                // Round 1 is the strictest: same first and last names, at least one non-empty name
                // on the Exchange item, and equal non-empty companies. Round 2 matches
                // company-only Exchange items. Round 3 compares company, "Last, First" or print-as
                // text against the item's company, file-as or full name.
                switch (round)
                {
                    // Personal OT contact or business OT contact with first/last borrowed as company also set in exchange
                    // --------------------------------------------------------------------------------
                    case 1:
                        _logger.Trace("[Contact Module] Round 1 of searching. Checking that the first and last names are the same, that the EWS contact has a first and last name, and that the company names match.");

                        foreach (EWSContactModel ewsOrphan in orphanEWSContacts)
                        {
                            // Names are compared with punctuation ignored, so "J.R." and "JR" are
                            // equal. Because businessRules includes ValueRequired, both company
                            // names must be non-empty for this round to match.
                            isMatch = IsMatch(otContact.FirstName, ewsOrphan.GivenName, RuleOperator.Is, RuleOption.IgnorePunctuation) &&
                                      IsMatch(otContact.LastName, ewsOrphan.Surname, RuleOperator.Is, RuleOption.IgnorePunctuation) &&
                                      (IsMatch(string.Empty, ewsOrphan.Surname, RuleOperator.IsNot) || IsMatch(string.Empty, ewsOrphan.GivenName, RuleOperator.IsNot)) &&
                                      IsMatch(otContact.CompanyName, ewsOrphan.CompanyName, RuleOperator.Is, businessRules);

                            if (isMatch)
                            {
                                _logger.Trace("[Contact Module] Match found to a EWS contact.");

                                orphanContactMatch = ewsOrphan;
                                break;
                            }
                        }

                        break;

                    // Business OT contact not borrowing first/last from company name
                    // --------------------------------------------------------------------------------
                    case 2:
                        _logger.Trace("[Contact Module] Round 2 of searching. Checking that the EWS contact does not have a first and last name, and that the company names match.");

                        foreach (EWSContactModel ewsOrphan in orphanEWSContacts)
                        {
                            // Both Exchange name parts must be blank after trimming, so this round
                            // pairs a business-only Exchange item with an OT contact by company
                            // alone.
                            isMatch = IsMatch(string.Empty, ewsOrphan.GivenName, RuleOperator.Is) &&
                                      IsMatch(string.Empty, ewsOrphan.Surname, RuleOperator.Is) &&
                                      IsMatch(otContact.CompanyName, ewsOrphan.CompanyName, RuleOperator.Is, businessRules);

                            if (isMatch)
                            {
                                _logger.Trace("[Contact Module] Match found to a EWS contact.");

                                orphanContactMatch = ewsOrphan;
                                break;
                            }
                        }
                        break;
                    // Find matches using printas/companyname from outlook
                    // --------------------------------------------------------------------------------
                    case 3:
                        _logger.Trace("[Contact Module] Round 3 of searching. Checking that the OT company name matches either the EWS company name, file as, or full name or checking that the OT print as matches either the EWS company name, file as, or full name.");

                        foreach (EWSContactModel ewsOrphan in orphanEWSContacts)
                        {
                            // When the OT company is null or empty, "Last, First" stands in. For
                            // example, a contact with first name Ann, last name Lee and no company
                            // gives "Lee, Ann", which normalises to "lee ann" and matches a
                            // file-as of "Lee, Ann". All six comparisons are joined by OR, so any
                            // one is enough.
                            isMatch = IsMatch((otContact.CompanyName).NullIfEmpty() ?? $"{otContact.LastName}, {otContact.FirstName}", ewsOrphan.CompanyName, RuleOperator.Is, businessRules) ||
                                           IsMatch((otContact.CompanyName).NullIfEmpty() ?? $"{otContact.LastName}, {otContact.FirstName}", ewsOrphan.FileAs, RuleOperator.Is, businessRules) ||
                                           (IsMatch((otContact.CompanyName).NullIfEmpty() ?? $"{otContact.LastName}, {otContact.FirstName}", ewsOrphan.FullName, RuleOperator.Is, businessRules) ||
                                               IsMatch(otContact.PrintAs, ewsOrphan.CompanyName, RuleOperator.Is, businessRules) ||
                                               IsMatch(otContact.PrintAs, ewsOrphan.FileAs, RuleOperator.Is, businessRules) ||
                                               IsMatch(otContact.PrintAs, ewsOrphan.FullName, RuleOperator.Is, businessRules));

                            if (isMatch)
                            {
                                _logger.Trace("[Contact Module] Match found to a EWS contact.");

                                orphanContactMatch = ewsOrphan;
                                break;
                            }
                        }

                        break;
                }

                // isMatch still holds the last round's result. It is true only when the inner loop
                // stopped on a match.
                if (isMatch)
                {
                    break;
                }
            }

            return orphanContactMatch;
        }
        
        /// <summary>
        /// Pairs an OT alternate with an unlinked Exchange item in four rounds. Every round
        /// requires equal first and last names, with punctuation ignored, and at least one
        /// non-empty Exchange name part. The rounds then add, in turn: the main company; the main
        /// contact's company, "Last, First" or print-as text; a blank Exchange company plus an
        /// equal email; and a blank Exchange company alone. The first item satisfying the current
        /// round wins.
        /// </summary>
        private EWSContactModel FindEWSAlternateMatch(AlternateModel altDetails, List<EWSContactModel> orphanEWSContacts)
        {
            _logger.Trace("[Contact Module] Trying to see if a EWS contact can be matched to the OT alt contact.");

            EWSContactModel orphanContactMatch = null;
            bool isMatch = false;
            // Fetched once before the rounds. Only round 2 reads it, for the "Last, First"
            // fallback and the print-as comparisons.
            var mainContact = _contactService.GetContact(x => x.ContactID == altDetails.ContactID);

            //Match AltContact to exchange contact
            // For loop for giving more matching options to the first and last names
            // For one it checks if they are the same and one of the first and last names is not empty
            // Then it checks if the first is the same and the last is not or if the last is the same and the first is not
            for (int round = 1; round <= 4; round++)
            {
                switch (round)
                {
                    // Match exact and have company name
                    // --------------------------------------------------------------------------------
                    case 1:
                        _logger.Trace("[Contact Module] Round 1 of searching. Checking that the first and last names are the same, that the EWS contact has a first and last name, and that the company names match.");

                        // MainCompanyName is compared under businessRules, so an alternate whose
                        // main contact has no company cannot match in this round.
                        foreach (EWSContactModel ewsOrphan in orphanEWSContacts)
                        {
                            //Business Alt contact not borrowing first/last from company name
                            isMatch = IsMatch(altDetails.FirstName, ewsOrphan.GivenName, RuleOperator.Is, RuleOption.IgnorePunctuation) &&
                                      IsMatch(altDetails.LastName, ewsOrphan.Surname, RuleOperator.Is, RuleOption.IgnorePunctuation) &&
                                      (IsMatch(string.Empty, ewsOrphan.Surname, RuleOperator.IsNot) || IsMatch(string.Empty, ewsOrphan.GivenName, RuleOperator.IsNot)) &&
                                      IsMatch(altDetails.MainCompanyName, ewsOrphan.CompanyName, RuleOperator.Is, businessRules);

                            if (isMatch)
                            {
                                _logger.Trace("[Contact Module] Match found to a EWS contact.");

                                orphanContactMatch = ewsOrphan;
                                break;
                            }
                        }

                        break;

                    // Match exact but borrowing from main contact
                    // --------------------------------------------------------------------------------
                    case 2:
                        _logger.Trace("[Contact Module] Round 2 of searching. Checking that the first and last names are the same, that the EWS contact has a first and last name, and that the OT company name matches either the EWS company name, file as, or full name or checking that the OT print as matches either the EWS company name, file as, or full name.");

                        foreach (EWSContactModel ewsOrphan in orphanEWSContacts)
                        {
                            // Same fallback as the main-contact matcher, but the text comes from
                            // the parent main contact, because an alternate has no company or
                            // print-as of its own here.
                            isMatch = IsMatch(altDetails.FirstName, ewsOrphan.GivenName, RuleOperator.Is, RuleOption.IgnorePunctuation) &&
                                      IsMatch(altDetails.LastName, ewsOrphan.Surname, RuleOperator.Is, RuleOption.IgnorePunctuation) &&
                                     (IsMatch(string.Empty, ewsOrphan.Surname, RuleOperator.IsNot) || IsMatch(string.Empty, ewsOrphan.GivenName, RuleOperator.IsNot)) &&
                                     (IsMatch((altDetails.MainCompanyName).NullIfEmpty() ?? $"{mainContact.LastName}, {mainContact.FirstName}", ewsOrphan.CompanyName, RuleOperator.Is, businessRules) ||
                                          IsMatch((altDetails.MainCompanyName).NullIfEmpty() ?? $"{mainContact.LastName}, {mainContact.FirstName}", ewsOrphan.FileAs, RuleOperator.Is, businessRules) ||
                                          (IsMatch((altDetails.MainCompanyName).NullIfEmpty() ?? $"{mainContact.LastName}, {mainContact.FirstName}", ewsOrphan.FullName, RuleOperator.Is, businessRules) ||
                                              IsMatch(mainContact.PrintAs, ewsOrphan.CompanyName, RuleOperator.Is, businessRules) ||
                                              IsMatch(mainContact.PrintAs, ewsOrphan.FileAs, RuleOperator.Is, businessRules) ||
                                              IsMatch(mainContact.PrintAs, ewsOrphan.FullName, RuleOperator.Is, businessRules)));

                            if (isMatch)
                            {
                                _logger.Trace("[Contact Module] Match found to a EWS contact.");

                                orphanContactMatch = ewsOrphan;
                                break;
                            }
                        }

                        break;

                    //-----------------------------------------------------
                    //  using alt email only, exclude companies as it might not be an alt
                    //-----------------------------------------------------
                    case 3:
                        _logger.Trace("[Contact Module] Round 3 of searching. Checking that the first and last names are the same, that the EWS contact has a first and last name, that the EWS contact has no company name, and that the email addresses match.");

                        // Every round-3 match would also satisfy round 4. Running this round first
                        // means an item with the same email wins over one that only shares the
                        // name.
                        foreach (EWSContactModel ewsOrphan in orphanEWSContacts)
                        {
                            //To match on just an alt email, EWS contact must have blank company name
                            // EWS Contact must have an email as well
                            if (string.IsNullOrWhiteSpace(ewsOrphan.EmailAddress1))
                            {
                                _logger.Trace("[Contact Module] Skipping because EWS contact has no email to match on.");

                                continue;
                            }
                            // The email comparison has no rules: it is exact apart from case and
                            // outer spaces.
                            isMatch = IsMatch(altDetails.FirstName, ewsOrphan.GivenName, RuleOperator.Is, RuleOption.IgnorePunctuation) &&
                                      IsMatch(altDetails.LastName, ewsOrphan.Surname, RuleOperator.Is, RuleOption.IgnorePunctuation) &&
                                      (IsMatch(string.Empty, ewsOrphan.Surname, RuleOperator.IsNot) || IsMatch(string.Empty, ewsOrphan.GivenName, RuleOperator.IsNot)) &&
                                      IsMatch(string.Empty, ewsOrphan.CompanyName, RuleOperator.Is) &&
                                      IsMatch(altDetails.EmailAddress, ewsOrphan.EmailAddress1, RuleOperator.Is);

                            if (isMatch)
                            {
                                _logger.Trace("[Contact Module] Match found to a EWS contact.");

                                orphanContactMatch = ewsOrphan;
                                break;
                            }
                        }

                        break;


                    //-----------------------------------------------------
                    // Exact match minus company
                    //-----------------------------------------------------
                    case 4:
                        _logger.Trace("[Contact Module] Round 4 of searching. Checking that the first and last names are the same, that the EWS contact has a first and last name, and that the EWS contact has no company name.");

                        foreach (EWSContactModel ewsOrphan in orphanEWSContacts)
                        {
                            // Name-only fallback. The Exchange item must have a blank company, so
                            // an item filed under any company is never paired here.
                            isMatch = IsMatch(altDetails.FirstName, ewsOrphan.GivenName, RuleOperator.Is, RuleOption.IgnorePunctuation) &&
                                      IsMatch(altDetails.LastName, ewsOrphan.Surname, RuleOperator.Is, RuleOption.IgnorePunctuation) &&
                                      (IsMatch(string.Empty, ewsOrphan.Surname, RuleOperator.IsNot) || IsMatch(string.Empty, ewsOrphan.GivenName, RuleOperator.IsNot)) &&
                                      IsMatch(string.Empty, ewsOrphan.CompanyName, RuleOperator.Is);

                            if (isMatch)
                            {
                                _logger.Trace("[Contact Module] Match found to a EWS contact.");

                                orphanContactMatch = ewsOrphan;
                                break;
                            }
                        }
                        break;

                }// switch

                if (isMatch)
                {
                    break;
                }
            }

            return orphanContactMatch;
        }

        /// <summary>
        /// Dependent counterpart of FindEWSAlternateMatch. It runs the same four rounds with the
        /// dependent's names, MainCompanyName and Email, and the parent main contact fetched once
        /// for the round-2 fallbacks. The first item satisfying the earliest successful round is
        /// returned; otherwise it returns null.
        /// </summary>
        private EWSContactModel FindEWSDependentMatch(DependentModel dependentDetails, List<EWSContactModel> orphanEWSContacts)
        {
            EWSContactModel orphanContactMatch = null;
            bool isMatch = false;
            // Fetched once before the rounds. Only round 2 reads it.
            var mainContact = _contactService.GetContact(x => x.ContactID == dependentDetails.ContactID);

            //Match dependent contact to exchange contact
            // For loop for giving more matching options to the first and last names
            // For one it checks if they are the same and one of the first and last names is not empty
            // Then it checks if the first is the same and the last is not or if the last is the same and the first is not
            for (int round = 1; round <= 4; round++)
            {
                switch (round)
                {
                    //Match exact and have company name
                    case 1:
                        _logger.Trace($"[Contact Module] Round 1 of searching. Checking that the first and last names are the same, that the EWS contact has a first and last name, and that the company names match.");
                        foreach (EWSContactModel ewsOrphan in orphanEWSContacts)
                        {
                            //Business Dependent contact not borrowing first/last from company name
                            isMatch = IsMatch(dependentDetails.FirstName, ewsOrphan.GivenName, RuleOperator.Is, RuleOption.IgnorePunctuation) &&
                                      IsMatch(dependentDetails.LastName, ewsOrphan.Surname, RuleOperator.Is, RuleOption.IgnorePunctuation) &&
                                      (IsMatch(string.Empty, ewsOrphan.Surname, RuleOperator.IsNot) || IsMatch(string.Empty, ewsOrphan.GivenName, RuleOperator.IsNot)) &&
                                      IsMatch(dependentDetails.MainCompanyName, ewsOrphan.CompanyName, RuleOperator.Is, businessRules);

                            if (isMatch)
                            {
                                _logger.Trace($"[Contact Module] Match found to a EWS contact.");

                                orphanContactMatch = ewsOrphan;
                                break;
                            }
                        }

                        break;

                    //Match exact but borrowing from main contact
                    case 2:
                        _logger.Trace($"[Contact Module] Round 2 of searching. Checking that the first and last names are the same, that the EWS contact has a first and last name, and that the OT company name matches either the EWS company name, file as, or full name or checking that the OT print as matches either the EWS company name, file as, or full name.");
                        foreach (EWSContactModel ewsOrphan in orphanEWSContacts)
                        {
                            // The company, "Last, First" and print-as candidates all come from the
                            // parent main contact, compared against the Exchange company, file-as
                            // and full name.
                            isMatch = IsMatch(dependentDetails.FirstName, ewsOrphan.GivenName, RuleOperator.Is, RuleOption.IgnorePunctuation) &&
                                      IsMatch(dependentDetails.LastName, ewsOrphan.Surname, RuleOperator.Is, RuleOption.IgnorePunctuation) &&
                                     (IsMatch(string.Empty, ewsOrphan.Surname, RuleOperator.IsNot) || IsMatch(string.Empty, ewsOrphan.GivenName, RuleOperator.IsNot)) &&
                                     (IsMatch((dependentDetails.MainCompanyName).NullIfEmpty() ?? $"{mainContact.LastName}, {mainContact.FirstName}", ewsOrphan.CompanyName, RuleOperator.Is, businessRules) ||
                                          IsMatch((dependentDetails.MainCompanyName).NullIfEmpty() ?? $"{mainContact.LastName}, {mainContact.FirstName}", ewsOrphan.FileAs, RuleOperator.Is, businessRules) ||
                                          (IsMatch((dependentDetails.MainCompanyName).NullIfEmpty() ?? $"{mainContact.LastName}, {mainContact.FirstName}", ewsOrphan.FullName, RuleOperator.Is, businessRules) ||
                                              IsMatch(mainContact.PrintAs, ewsOrphan.CompanyName, RuleOperator.Is, businessRules) ||
                                              IsMatch(mainContact.PrintAs, ewsOrphan.FileAs, RuleOperator.Is, businessRules) ||
                                              IsMatch(mainContact.PrintAs, ewsOrphan.FullName, RuleOperator.Is, businessRules)));

                            if (isMatch)
                            {
                                _logger.Trace($"[Contact Module] Match found to a EWS contact.");

                                orphanContactMatch = ewsOrphan;
                                break;
                            }
                        }

                        break;

                    //-----------------------------------------------------
                    //  using email only, exclude companies
                    //-----------------------------------------------------
                    case 3:
                        _logger.Trace($"[Contact Module] Round 3 of searching. Checking that the first and last names are the same, that the EWS contact has a first and last name, that the EWS contact has no company name, and that the email addresses match.");
                        foreach (EWSContactModel ewsOrphan in orphanEWSContacts)
                        {
                            //To match on just an email, EWS contact must have blank company name
                            // EWS Contact must have an email as well
                            if (string.IsNullOrWhiteSpace(ewsOrphan.EmailAddress1))
                            {
                                _logger.Trace($"[Contact Module] Skipping because EWS contact has no email to match on.");

                                continue;
                            }
                            // Matches on the dependent's Email against EmailAddress1 only. Other
                            // Exchange email slots are not consulted.
                            isMatch = IsMatch(dependentDetails.FirstName, ewsOrphan.GivenName, RuleOperator.Is, RuleOption.IgnorePunctuation) &&
                                      IsMatch(dependentDetails.LastName, ewsOrphan.Surname, RuleOperator.Is, RuleOption.IgnorePunctuation) &&
                                      (IsMatch(string.Empty, ewsOrphan.Surname, RuleOperator.IsNot) || IsMatch(string.Empty, ewsOrphan.GivenName, RuleOperator.IsNot)) &&
                                      IsMatch(string.Empty, ewsOrphan.CompanyName, RuleOperator.Is) &&
                                      IsMatch(dependentDetails.Email, ewsOrphan.EmailAddress1, RuleOperator.Is);

                            if (isMatch)
                            {
                                _logger.Trace($"[Contact Module] Match found to a EWS contact.");

                                orphanContactMatch = ewsOrphan;
                                break;
                            }
                        }

                        break;


                    //Exact match minus company
                    case 4:
                        _logger.Trace($"[Contact Module] Round 4 of searching. Checking that the first and last names are the same, that the EWS contact has a first and last name, and that the EWS contact has no company name.");

                        foreach (EWSContactModel ewsOrphan in orphanEWSContacts)
                        {
                            // Final fallback: same names and a blank Exchange company. No email is
                            // needed.
                            isMatch = IsMatch(dependentDetails.FirstName, ewsOrphan.GivenName, RuleOperator.Is, RuleOption.IgnorePunctuation) &&
                                      IsMatch(dependentDetails.LastName, ewsOrphan.Surname, RuleOperator.Is, RuleOption.IgnorePunctuation) &&
                                      (IsMatch(string.Empty, ewsOrphan.Surname, RuleOperator.IsNot) || IsMatch(string.Empty, ewsOrphan.GivenName, RuleOperator.IsNot)) &&
                                      IsMatch(string.Empty, ewsOrphan.CompanyName, RuleOperator.Is);

                            if (isMatch)
                            {
                                _logger.Trace($"[Contact Module] Match found to a EWS contact.");

                                orphanContactMatch = ewsOrphan;
                                break;
                            }
                        }
                        break;

                }// switch

                if (isMatch)
                {
                    break;
                }
            }

            return orphanContactMatch;
        }

        /// <summary>
        /// Finds the first current OT main contact whose company, "Last, First" or print-as text
        /// matches the Exchange item's company, file-as or full name under businessRules. Print-as
        /// is compared with company and file-as only, not full name. Used by AddContactToOT to
        /// decide between importing a new main contact and adding an alternate under an existing
        /// one.
        /// </summary>
        private OTContactModel FindOTMainMatch( EWSContactModel ewsContact, List<OTContactModel> otMainContacts)
        {
            _logger.Trace("[Contact Module] Trying to see if the EWS contact can be matched to a OT main contact.");

            OTContactModel otMainContactMatch = null;

            _logger.Trace("[Contact Module] Checking that the company names match or that the OT company name matches either the EWS company name, file as, or full name or checking that the OT print as matches either the EWS company name, or file as.");
            
            foreach (var otMainContact in otMainContacts)
            {
                // The first comparison is company to company. The second repeats it when the OT
                // company is non-empty, and otherwise uses the "Last, First" fallback. Everything
                // is joined by OR, so the first contact meeting any condition wins.
                var isMatch =
                    IsMatch(otMainContact.CompanyName, ewsContact.CompanyName, RuleOperator.Is, businessRules) ||
                    IsMatch((otMainContact.CompanyName).NullIfEmpty() ?? $"{otMainContact.LastName}, {otMainContact.FirstName}", ewsContact.CompanyName, RuleOperator.Is, businessRules) ||
                    IsMatch((otMainContact.CompanyName).NullIfEmpty() ?? $"{otMainContact.LastName}, {otMainContact.FirstName}", ewsContact.FileAs, RuleOperator.Is, businessRules) ||
                    (IsMatch((otMainContact.CompanyName).NullIfEmpty() ?? $"{otMainContact.LastName}, {otMainContact.FirstName}", ewsContact.FullName, RuleOperator.Is, businessRules) ||
                        IsMatch(otMainContact.PrintAs, ewsContact.CompanyName, RuleOperator.Is, businessRules) ||
                        IsMatch(otMainContact.PrintAs, ewsContact.FileAs, RuleOperator.Is, businessRules));

                if (isMatch)
                {
                    _logger.Trace("[Contact Module] Match found to a OT main contact.");

                    otMainContactMatch = otMainContact;
                    break;
                }
            }

            return otMainContactMatch;
        }

        /// <summary>
        /// Resolves an OTLinkID to its OT record, which may be a main, alternate or dependent
        /// contact, by prefix. Callers only test the result for null, which is why the type is
        /// object. A blank link or an unknown prefix yields null, as does a lookup that finds
        /// nothing, if the service returns null in that case.
        /// </summary>
        private object FindOTContactMatchWithExternalID( string otLinkID)
        {
            object contactMatch = null;

            // Returns before parsing, so GetOTIDFromLinkID never sees a blank link from this
            // method.
            if (string.IsNullOrWhiteSpace(otLinkID))
            {
                return contactMatch;
            }

            // Parsed before the prefix is checked. Each branch below searches its own table with
            // the same number.
            int contactID = OMXUtility.GetOTIDFromLinkID(otLinkID);

            //Exchange contact has a OT contact id, find it and return it
            // --------------------------------------------------------------------------------
            if (otLinkID.Contains("OTMain-"))
            {
                _logger.Trace("[Contact Module] EWS contact is a OT main contact. Getting matching OT main contact.");

                contactMatch = _contactService.GetContact(x => x.ContactID == contactID);
            }
            // Exchange contact has a OT alt contact id, find it and return it
            // --------------------------------------------------------------------------------
            else if (otLinkID.Contains("OTAlt-"))
            {
                _logger.Trace("[Contact Module] EWS contact is a OT alt contact. Getting matching OT alt contact.");

                contactMatch = _alternateService.GetAlternateContact(x => x.AltContactID == contactID);
            }
            // Exchange contact has a OT dependent contact id, find it and return it
            // --------------------------------------------------------------------------------
            else if (otLinkID.Contains("OTDep-"))
            {
                _logger.Trace("[Contact Module] EWS contact is a OT dependent contact. Getting matching OT dependent contact.");

                contactMatch = _dependentService.GetDependentContact(x => x.FamilyInfoID == contactID);
            }

            return contactMatch;
        }
        #endregion

        #endregion
    }
}
