/*
 * Wraps the Exchange Web Services managed API for a sync module. It subscribes to pull
 * notifications, reads contacts, appointments, emails and tasks from Exchange folders and maps
 * them through AutoMapper into module models, and it creates, updates and deletes Exchange items
 * from OT-side models. The list reads for contacts, appointments, emails and tasks all go through
 * GetEWSItemsFromExchange, which pages FindItems results, loads the OMXUtility property set and
 * drops items whose ItemClass cannot be read. Recurring series are handled by binding the master,
 * reading its modified and deleted occurrences as EWSRecurrenceException records, and replaying OT
 * or earlier Exchange exceptions onto single occurrences found with GetEWSAppointmentOccurence.
 * Most methods log a failure at Debug level and rethrow it, but the contact, appointment and email
 * deletes, the two exception-copy helpers, the picture reader and the paging loop log the failure
 * and go on.
 */
using AutoMapper;
using Common.Logging;
using Microsoft.Exchange.WebServices.Data;
using AlroLor.Module.Data_Classes;
using AlroLor.Module.Models;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Threading;
using static AlroLor.Module.OMXUtility;
using AppointmentType = Microsoft.Exchange.WebServices.Data.AppointmentType;
using Contact = Microsoft.Exchange.WebServices.Data.Contact;

namespace AlroLor.Module.Services
{
    /// <summary>
    /// Holds only a logger and an AutoMapper engine. Each operation receives its ExchangeService as
    /// a parameter, so the caller picks the mailbox connection on every call and no Exchange item
    /// is cached between calls.
    /// </summary>
    public class EWSService : IEWSService
    {
        ILog _logger;
        /// <summary>
        /// Every conversion in this class goes through this engine, both between Exchange items and
        /// module models and from one Appointment onto another. The configured maps decide which
        /// fields a Map call writes onto an existing destination item.
        /// </summary>
        IMappingEngine _mapper;
        public EWSService(ILoggerFactoryAdapter loggerFactory, IMappingEngine mapper, IContactService contactService,
                          IAlternateService alternateService, IDependentService dependentService)
        {
            // GetType() names the logger after the runtime type, so a derived class would log
            // under its own name rather than under EWSService.
            _logger = loggerFactory.GetLogger(GetType());
            _mapper = mapper;
        }

        #region Subscription Methods
        // Pull Notifications
        public PullSubscription CreatePullSubscription(ExchangeService exchangeService, List<FolderId> foldersToSubscribeTo, string watermark, 
                                                       EventType[] eventTypesToSubscribeTo)
        {
            _logger.Trace("[EWS Service] Creating pull subscription");

            PullSubscription pullSubscription = null;

            try
            {
                // pullSubscriptionTimeout is not a parameter; it comes through the static import
                // of OMXUtility. The watermark tells Exchange the point from which it should
                // report events for the listed folders and event types.
                pullSubscription = exchangeService.SubscribeToPullNotifications(foldersToSubscribeTo, pullSubscriptionTimeout, watermark,eventTypesToSubscribeTo);
            }
            catch(Exception e)
            {
                // This log-then-rethrow shape recurs through the class. The caller still receives
                // the exception, and the Debug entry is an extra record of where it passed.
                _logger.Debug("[EWS Service] failed to create pull subscription. Logging exception.", e);
                throw e;
            }
            return pullSubscription;
        }

        /// <summary>
        /// Drains pending item events from the subscription by calling GetEvents repeatedly while
        /// Exchange reports that more are available. It tolerates one failed call and stops at the
        /// second, returning whatever events were collected up to that point.
        /// </summary>
        public List<ItemEvent> GetSubscriptionEvents(PullSubscription pullSubscription)
        {
            _logger.Trace("[EWS Service] Getting pull subscription events");

            List<ItemEvent> itemEvents = new List<ItemEvent>();
            // Starts as true so the first GetEvents call is made before MoreEventsAvailable has
            // been read; each later pass depends on that property.
            bool moreEvents = true;

            // i counts failures, not pages, because it only rises in the catch block. The second
            // failure anywhere in the drain ends it, even if many pages succeeded in between. A
            // null MoreEventsAvailable is read as no more events.
            for (int i = 1; moreEvents; moreEvents = pullSubscription.MoreEventsAvailable ?? false)
            {
                try
                {
                    // Events are appended page by page. If a later call fails, the pages already
                    // gathered stay in the list and are what gets returned.
                    itemEvents.AddRange(pullSubscription.GetEvents().ItemEvents);
                }
                catch (Exception e)
                {
                    _logger.Debug("[OMX] [EWS Service] Failed to get contact events from Exchange.", e);

                    // On the second failure the events collected so far are returned instead of
                    // the exception being rethrown. The caller receives a list either way, and the
                    // only record of the early stop is the Debug log entry.
                    if(i == 2)
                    {
                        _logger.Debug("[OMX] [EWS Service] Exhausted tries to get events.", e);
                        return itemEvents;
                    }

                    // A lost subscription is recognised only by this message text. In that case a
                    // one-second pause is added before the retry; any other error retries without
                    // a pause.
                    if (e.Message.Contains("The specified subscription was not found"))  
                    {
                        _logger.Debug("[OMX] [EWS Service] The subscription was not found for user.", e);
                        Thread.Sleep(1000); //To avoid Exchange implicit 60 second wait time
                    }

                    // After this increment the for-loop update step still reads
                    // MoreEventsAvailable. A retry therefore happens only when that property is
                    // true; when it is null or false, the loop ends with the events gathered so
                    // far.
                    i++;
                }
            }
            return itemEvents;   
        }
        #endregion

        #region Get Methods
        // Contacts
        public List<EWSContactModel> GetEWSContacts(ExchangeService exchangeService, FolderId folderToSearch, SearchFilter searchFilter = null)
        {
            _logger.Trace("[EWS Service] Getting EWS contacts. Filtering if necessary.");

            List<EWSContactModel> contactModels = new List<EWSContactModel>();

            // Query errors inside GetEWSItemsFromExchange are logged there and not rethrown, so
            // the item list can be partial. This catch mostly sees failures from the mapping step.
            try
            {
                //Get EWS contact items from Exchange
                List<Item> items = GetEWSItemsFromExchange(exchangeService, folderToSearch, searchFilter);

                // Cast items to a list of contacts
                items.RemoveAll(x => !(x is Contact));
                // Items of other types were removed just above because Cast<Contact> throws
                // InvalidCastException at the first item of another type. An empty folder maps to
                // an empty list.
                contactModels = _mapper.Map<List<EWSContactModel>>(items.Cast<Contact>());
            }
            catch (Exception e)
            {
                _logger.Debug("[EWS Service] Failed to map or get EWS contacts from Exchange. Logging Exception.", e);
                throw e;
            }

            return contactModels;
        }

        public EWSContactModel GetEWSContact(ExchangeService exchangeService, string ewsUniqueID)
        {
            _logger.Trace($"[EWS Service] Getting EWS contact model with unique ID = {ewsUniqueID}.");

            // This empty model is never returned: either the mapped result replaces it, or the
            // exception propagates out of the method.
            EWSContactModel contactModel = new EWSContactModel();

            try
            {
                // Binds the contact with OMXUtility's desiredPropertySet and then maps the
                // Exchange Contact onto a new EWSContactModel.
                contactModel = _mapper.Map<EWSContactModel>(GetEWSContactFromExchange(exchangeService, ewsUniqueID));
            }
            catch (Exception e)
            {
                _logger.Debug("[EWS Service] Failed to map or get EWS contact from Exchange. Logging Exception.", e);
                throw e;
            }

            return contactModel;
        }

        /// <summary>
        /// Loads one contact by its Exchange unique ID. A malformed or removed ID surfaces as the
        /// bind exception, which is logged here and again by the public caller before it
        /// propagates.
        /// </summary>
        private Contact GetEWSContactFromExchange(ExchangeService exchangeService, string ewsUniqueID)
        {
            _logger.Trace($"[EWS Service] Getting EWS contact model with unique ID = {ewsUniqueID}.");

            Contact ewsContact = null;
            try
            {
                ewsContact = Contact.Bind(exchangeService, new ItemId(ewsUniqueID), desiredPropertySet);
            }
            catch (Exception e)
            {
                _logger.Debug("[EWS Service] Failed to map or get EWS contact from Exchange. Logging Exception.", e);
                throw e;
            }

            return ewsContact;
        }

        // Appointments
        public List<EWSAppointmentModel> GetEWSAppointments(ExchangeService exchangeService, FolderId folderToSearch, SearchFilter searchFilter = null)
        {
            _logger.Trace("[EWS Service] Getting EWS appointments. Filtering if necessary.");

            List<EWSAppointmentModel> appointmentModels = new List<EWSAppointmentModel>();

            try
            {
                //Get EWS appointment items from Exchange
                List<Item> items = GetEWSItemsFromExchange(exchangeService, folderToSearch, searchFilter);

                // Cast items to a list of appointments
                items.RemoveAll(x => !(x is Appointment));
                // GetEWSItemsFromExchange searches with an ItemView rather than a CalendarView, so
                // a recurring series arrives here as its master item, not as expanded occurrences.
                // GetEWSRecurringAppointments is the expanding variant.
                appointmentModels = _mapper.Map<List<EWSAppointmentModel>>(items.Cast<Appointment>());
            }
            catch (Exception e)
            {
                _logger.Debug("[EWS Service] Failed to map or get EWS appointments from Exchange. Logging Exception.", e);
                throw e;
            }

            return appointmentModels;
        }

        /// <summary>
        /// Uses calendar expansion, so the result holds single Occurrence and Exception items whose
        /// starts fall within the range, not series masters. The filtering to those two types
        /// happens in GetEWSRecurringAppointmentsWithinRange.
        /// </summary>
        public List<EWSAppointmentModel> GetEWSRecurringAppointments(ExchangeService exchangeService, FolderId folderToSearch, DateTime startDate, DateTime endDate)
        {
            _logger.Trace($"[EWS Service] Getting EWS recurring appointment items with start date = {startDate} and end date = {endDate}.");

            List<EWSAppointmentModel> ewsAppointments = new List<EWSAppointmentModel>();
            try
            {
                //Get recurring EWS master appointment items from Exchange
                List<Appointment> items = GetEWSRecurringAppointmentsWithinRange(startDate, endDate, exchangeService, folderToSearch);
                // Maps each occurrence or exception to its own model, so a daily series spanning
                // ten days of the range yields ten models. An empty range gives an empty list.
                ewsAppointments.AddRange(_mapper.Map<List<EWSAppointmentModel>>(items).ToList());
            }
            catch (Exception e)
            {
                _logger.Debug("[EWS Service] Failed to get EWS recurring appointment items from Exchange. Logging Exception.", e);
                throw e;
            }

            return ewsAppointments;
        }

        public EWSAppointmentModel GetEWSAppointment(ExchangeService exchangeService, string ewsUniqueID)
        {
            _logger.Trace($"[EWS Service] Getting EWS appointment model with unique ID = {ewsUniqueID}.");

            EWSAppointmentModel appointmentModel = new EWSAppointmentModel();

            try
            {
                // An occurrence or exception ID binds that single item, not its series.
                // GetEWSMasterAppointment is the variant that resolves an ID to the master.
                appointmentModel = _mapper.Map<EWSAppointmentModel>(GetEWSAppointmentFromExchange(exchangeService, ewsUniqueID));
            }
            catch (Exception e)
            {
                _logger.Debug("[EWS Service] Failed to map or get EWS appointment from Exchange. Logging Exception.", e);
                throw e;
            }

            return appointmentModel;
        }

        public EWSAppointmentModel GetEWSMasterAppointment(ExchangeService exchangeService, string ewsUniqueID)
        {
            _logger.Trace($"[EWS Service] Getting EWS master appointment model with unique ID = {ewsUniqueID}.");

            EWSAppointmentModel appointmentModel = new EWSAppointmentModel();

            try
            {
                // Accepts the ID of a master, an occurrence or an exception, because
                // GetEWSMasterAppointmentFromExchange moves from a non-master item to its series
                // master before mapping.
                appointmentModel = _mapper.Map<EWSAppointmentModel>(GetEWSMasterAppointmentFromExchange(exchangeService, ewsUniqueID));
            }
            catch (Exception e)
            {
                _logger.Debug("[EWS Service] Failed to map or get EWS appointment from Exchange. Logging Exception.", e);
                throw e;
            }

            return appointmentModel;
        }

        /// <summary>
        /// Finds the plain occurrence of one series that starts exactly at startDate. It searches a
        /// calendar view from startDate to 24 hours later, keeps items with that exact start and
        /// Occurrence type, then binds each to its recurring master and returns the first whose
        /// master ID matches. Example: two series both have an occurrence at 9:00 on the same day;
        /// both pass the start test and the master comparison picks the right one. When nothing
        /// matches, null is returned.
        /// </summary>
        public Appointment GetEWSAppointmentOccurence(ExchangeService exchangeService, FolderId calendarFolderToSync, DateTime startDate, string masterUniqueID)
        {
            _logger.Trace($"[EWS Service] Getting EWS appointment occurrence with start date = {startDate} for EWS master appointment with unique ID = {masterUniqueID}.");

            try
            {
                List<Appointment> ewsAppointments = new List<Appointment>();

                // The window runs for 24 hours from startDate itself, not from midnight, so
                // occurrences earlier on the same day are outside it.
                CalendarView view = new CalendarView(startDate, startDate.AddDays(1));
                // The search asks only for IDs. The full property set is then loaded for all found
                // items in a single batch call below.
                view.PropertySet = PropertySet.IdOnly;

                // Bodies are requested as plain text before the batch load.
                PropertySet desiredPropertySet = OMXUtility.desiredPropertySet;
                desiredPropertySet.RequestedBodyType = BodyType.Text;
                FindItemsResults<Item> findResults = exchangeService.FindItems(calendarFolderToSync, view);

                // An empty search skips the batch load. ewsAppointments then stays empty, and the
                // method falls through to return null.
                if (findResults.Any())
                {
                    exchangeService.LoadPropertiesForItems(findResults, desiredPropertySet);
                    // Start must equal startDate to the tick, and only the Occurrence type
                    // qualifies. A modified occurrence has type Exception and is not returned by
                    // this lookup, even when its start still matches.
                    ewsAppointments = findResults.Cast<Appointment>().Where(x => x.Start == startDate && x.AppointmentType == AppointmentType.Occurrence).ToList();
                }

                foreach (Appointment occurance in ewsAppointments)
                {
                    // Each remaining candidate costs one BindToRecurringMaster round trip.
                    // Occurrences of other series at the same moment are excluded by comparing
                    // master unique IDs.
                    if (Appointment.BindToRecurringMaster(exchangeService, occurance.Id).Id.UniqueId == masterUniqueID)
                    {
                        _logger.Trace("[EWS Service] Found appointment occurrence.");
                        return occurance;
                    }
                }
            }
            catch (Exception e)
            {
                _logger.Debug("[EWS Service] Failed to get EWS appointment occurrence from Exchange. Logging Exception.", e);
                throw e;
            }

            _logger.Trace("[EWS Service] No match found.");
            // Callers that call Load on the result without checking for null end up in their own
            // catch blocks, which log the failure and move on.
            return null;
        }

        #region Recurrence
        /// <summary>
        /// Accepts a master, occurrence or exception ID and resolves it to the master first,
        /// because the modified and deleted occurrence lists are read from the recurring master.
        /// </summary>
        public List<EWSRecurrenceException> GetEWSRecurrenceExceptionsWithUniqueID(ExchangeService exchangeService, string ewsMasterUniqueID)
        {
            _logger.Trace($"[EWS Service] Getting EWS appointment recurrence exceptions for master appointment with unique ID = {ewsMasterUniqueID}.");

            List<EWSRecurrenceException> mergeExceptionData = new List<EWSRecurrenceException>();

            try
            {
                //Get master appointment information needed for moodified and deleted occurrences
                Appointment ewsMasterAppointment = GetEWSMasterAppointmentFromExchange(exchangeService, ewsMasterUniqueID);

                mergeExceptionData = GetEWSRecurrenceExceptions(exchangeService ,ewsMasterAppointment);
            }
            catch (Exception e)
            {
                _logger.Debug("[EWS Service] Failed to get EWS appointment recurrence exceptions from Exchange. Logging Exception.", e);
                throw e;
            }

            return mergeExceptionData;
        }

        /// <summary>
        /// Builds one EWSRecurrenceException per modified occurrence, carrying its original start
        /// and the freshly bound appointment, followed by one per deleted occurrence carrying only
        /// its original start. The list stays in that order rather than date order; callers that
        /// need chronological order sort it by OriginalDate themselves.
        /// </summary>
        private List<EWSRecurrenceException> GetEWSRecurrenceExceptions(ExchangeService exchangeService, Appointment ewsMasterAppointment)
        {
            var mergeExceptionData = new List<EWSRecurrenceException>();

            // One flag serves both loops, so it has to flip to true exactly between them. Moved
            // anywhere else, it would mislabel the modified or the deleted entries.
            bool isDeletedOccurrence = false;

            try
            {
                // Get modified occurrences from Exchange if they exist
                if (ewsMasterAppointment.ModifiedOccurrences != null)
                {
                    _logger.Trace("[EWS Service] Modified occurrences found.");
                    foreach (var modifiedOccurrence in ewsMasterAppointment.ModifiedOccurrences)
                    {
                        // The master's ModifiedOccurrences entry supplies only the item ID and
                        // times, so each modified occurrence is bound separately, at one round
                        // trip each, to get its full properties.
                        var modifiedAppointment = Appointment.Bind(exchangeService, modifiedOccurrence.ItemId, desiredPropertySet);
                        EWSRecurrenceException exception = new EWSRecurrenceException(modifiedOccurrence.OriginalStart, isDeletedOccurrence, modifiedAppointment);
                        mergeExceptionData.Add(exception);
                    }
                }

                isDeletedOccurrence = true;

                //Get deleted occurrences from Exchange if they exist
                if (ewsMasterAppointment.DeletedOccurrences != null)
                {
                    _logger.Trace("[EWS Service] Deleted occurrences found.");
                    foreach (var deleteOccurrence in ewsMasterAppointment.DeletedOccurrences)
                    {
                        // Deleted occurrences no longer exist as items, so only their original
                        // start is recorded and no appointment is attached.
                        var exception = new EWSRecurrenceException(deleteOccurrence.OriginalStart, isDeletedOccurrence);
                        mergeExceptionData.Add(exception);
                    }
                }
            }
            catch (Exception e)
            {
                _logger.Debug("[EWS Service] Failed to get modified or deleted occurrences from Exchange. Logging Exception.", e);
                throw e;
            }

            return mergeExceptionData;
        }

        /// <summary>
        /// Picks one occurrence of the series that still exists and maps it. For a one-occurrence
        /// series this is its modified occurrence if there is one, otherwise its first occurrence.
        /// For longer series it is the earliest modified occurrence, or else the first pattern date
        /// that is not deleted. When nothing is found, it throws InvalidOperationException, which
        /// is logged and rethrown.
        /// </summary>
        public EWSAppointmentModel GetLastRemainingOccurrence(EWSAppointmentModel ewsMaster, List<EWSRecurrenceException> ewsExceptions, ExchangeService exchangeService,
                                                              FolderId calendarFolderToSync)
        {
            // A count of zero or less goes to the multi-occurrence branch. There the search loop
            // does not run, so without a modified occurrence the InvalidOperationException below
            // is thrown.
            int numOfOccurrences = ewsMaster.NumberOfOccurrences;
            // Sorting by original date makes "first edited" mean the earliest by original slot. It
            // also lines the exceptions up with the pattern dates for the index-by-index
            // comparison in the loop below.
            List<EWSRecurrenceException> orderedExceptions = ewsExceptions.OrderBy(x => x.OriginalDate).ToList();

            EWSAppointmentModel ewsRemainingOccurrence = new EWSAppointmentModel();
            try
            {
                Appointment remainingAppointment = null;
                // A deleted exception carries no appointment, so Select yields null for it and the
                // lookup by the first occurrence's start takes over.
                if (numOfOccurrences == 1)
                {
                    // With one occurrence in the series, an exception here can only be a
                    // modification, so its appointment is used. With no exceptions, the first
                    // occurrence is looked up by its start.
                    remainingAppointment = orderedExceptions.Select(x => x.Appointment).FirstOrDefault();

                    //If we only have one exception, then it is impossible for it to be deleted
                    if (remainingAppointment == null)
                        remainingAppointment = GetEWSAppointmentOccurence(exchangeService, calendarFolderToSync, ewsMaster.FirstOccurrence.OriginalStart, ewsMaster.UniqueID);
                }
                else
                {
                    //Get the first occurrence from an edited occurrence (aka location in ewsExceptions where isDeleted = false)
                    EWSRecurrenceException firstEditedOccurrenceAppointment = orderedExceptions.FirstOrDefault(x => x.IsDeleted == false);
                    // The earliest modified occurrence is used without checking whether an
                    // unmodified occurrence comes earlier in the pattern.
                    if (firstEditedOccurrenceAppointment != null)
                    {
                        remainingAppointment = firstEditedOccurrenceAppointment.Appointment;
                    }
                    else //If no edited occurrences exist or they are all deleted, then we look for the first occurrence
                    {
                        //Get recurrence model from OT Master Appointment and adjust the pattern start date for calculation
                        RecurrenceModel otRecurrenceModel = OMXUtility.GetOTRecurrenceModel(ewsMaster);

                        // Only deletions remain at this point, sorted by original date. The i-th
                        // date yielded by otRecurrenceModel.AddMissingOccurrence is compared with
                        // the i-th deletion, and a same-day match moves on to the next pass.
                        DateTime dateToExamine;
                        //Cycle through occurrences until we find the first occurrence that is not deleted
                        for (int i = 0; i < numOfOccurrences; i++)
                        {
                            dateToExamine = otRecurrenceModel.AddMissingOccurrence();
                            // Once i passes the number of deletions, the date is taken without
                            // comparison. Example: if the first two yielded dates match two
                            // deletions, passes 0 and 1 continue and pass 2 looks up the third
                            // date.
                            if (i < orderedExceptions.Count)
                            {
                                if ((dateToExamine.Date == orderedExceptions[i].OriginalDate.Date))
                                    continue;
                            }

                            //If we found an occurrence date that has not been deleted, then we get that occurrence and map it
                            remainingAppointment = GetEWSAppointmentOccurence(exchangeService, calendarFolderToSync, dateToExamine.Date.Add(ewsMaster.FirstOccurrence.OriginalStart.TimeOfDay), ewsMaster.UniqueID);
                            // Only the first date that is not deleted is tried. The lookup adds
                            // the first occurrence's time of day to the date because
                            // GetEWSAppointmentOccurence matches Start exactly. If that lookup
                            // returns null, the loop still stops here and the exception below is
                            // thrown.
                            break;
                        }

                        // Thrown inside the try, so it is logged by the catch below and rethrown
                        // to the caller.
                        if (remainingAppointment == null)
                            throw new InvalidOperationException("No occurrences were found.");
                    }
                }

                ewsRemainingOccurrence = _mapper.Map<EWSAppointmentModel>(remainingAppointment);
            }
            catch (Exception e)
            {
                _logger.Debug("[EWS Service] Failed to get last remaining EWS appointment occurrence from Exchange. Logging Exception.", e);
                throw e;
            }

            return ewsRemainingOccurrence;
        }

        /// <summary>
        /// Returns the series' stored occurrence count when the recurrence has one. For a series
        /// with an end date, it expands the calendar from one day before the pattern start to one
        /// day after the end, counts the items whose master is this series, and adds the deleted
        /// occurrences that the expansion cannot show. A series with neither a count nor an end
        /// returns 0.
        /// </summary>
        public int GetNumberOfOccurrences(ExchangeService exchangeService, FolderId calendarFolderToSync, string ewsMasterUniqueID)
        {
            int numOfOccurrences = 0;
            try
            {
                // Binds the ID directly, so it needs to be the master's ID: Recurrence,
                // DeletedOccurrences and the master comparison below are all read from this item.
                Appointment ewsMasterAppointment = Appointment.Bind(exchangeService, new ItemId(ewsMasterUniqueID), desiredPropertySet);
                // A count-based recurrence answers here with no calendar search.
                if (ewsMasterAppointment.Recurrence.NumberOfOccurrences != null)
                    return (int)ewsMasterAppointment.Recurrence.NumberOfOccurrences;
                else
                {
                    //Start searching for the recurring appointments, one day before the first occurrence of the recurring
                    //window and one day after the last date of the recurring window.
                    if (ewsMasterAppointment.Recurrence.HasEnd)
                    {
                        // Example: a pattern from day D to day E is searched from D-1 to E+1. The
                        // extra day on each side keeps occurrences on the boundary days inside the
                        // searched range.
                        DateTime startDate = ewsMasterAppointment.Recurrence.StartDate.AddDays(-1);
                        DateTime endDate = ewsMasterAppointment.Recurrence.EndDate.Value.AddDays(1);

                        List<Appointment> allRecurringItems = GetEWSRecurringAppointmentsWithinRange(startDate, endDate, exchangeService, calendarFolderToSync);
                        allRecurringItems = allRecurringItems.Any() ? allRecurringItems.Where(x => x.AppointmentType == AppointmentType.Occurrence || x.AppointmentType == AppointmentType.Exception).ToList()
                                                                    : new List<Appointment>();
                        foreach (Appointment app in allRecurringItems)
                        {
                            // Each found item costs one BindToRecurringMaster call. Occurrences of
                            // other series in the same folder and range fail the ID comparison and
                            // are not counted.
                            if (Appointment.BindToRecurringMaster(exchangeService, app.Id).Id.UniqueId == ewsMasterUniqueID)
                                numOfOccurrences += 1;
                        }

                        // DeletedOccurrences is null when the series has none, and then nothing is
                        // added. Example: eight found occurrences and two deletions give 10.
                        if(ewsMasterAppointment.DeletedOccurrences != null)
                            numOfOccurrences += ewsMasterAppointment.DeletedOccurrences.Count;
                    }

                }
            }
            catch (Exception e)
            {
                _logger.Debug("[EWS Service] Failed to get number of occurrences. Logging Exception.", e);
                throw e;
            }

            return numOfOccurrences;
        }

        #endregion

        /// <summary>
        /// Binds the exact item for the ID, so for an occurrence or exception ID it returns that
        /// single item rather than its series.
        /// </summary>
        private Appointment GetEWSAppointmentFromExchange(ExchangeService exchangeService, string ewsUniqueID)
        {
            Appointment ewsAppointment = null;
            try
            {
                ewsAppointment = Appointment.Bind(exchangeService, new ItemId(ewsUniqueID), desiredPropertySet);
            }
            catch (Exception e)
            {
                _logger.Debug("[EWS Service] Failed to map or get EWS appointment from Exchange. Logging Exception.", e);
                throw e;
            }

            return ewsAppointment;
        }

        /// <summary>
        /// Resolves any appointment ID to its series master. An occurrence or exception ID first
        /// binds to that single item, so its type is checked and the master is bound instead. Any
        /// appointment that is not a master, including a single non-recurring one, takes the second
        /// bind.
        /// </summary>
        private Appointment GetEWSMasterAppointmentFromExchange(ExchangeService exchangeService,string ewsUniqueID)
        {
            Appointment ewsAppointment = null;
            try
            {
                Appointment tempAppointment = Appointment.Bind(exchangeService, new ItemId(ewsUniqueID), desiredPropertySet);

                //If this if statement is activated, then we got bound to a Meeting appointment instead of a master
                if (tempAppointment.AppointmentType != AppointmentType.RecurringMaster)
                {
                    tempAppointment = Appointment.BindToRecurringMaster(exchangeService, new ItemId(ewsUniqueID), desiredPropertySet);
                }

                ewsAppointment = tempAppointment;
            }
            catch (Exception e)
            {
                _logger.Debug("[EWS Service] Failed to map or get EWS master appointment from Exchange. Logging Exception.", e);
                throw e;
            } 

            return ewsAppointment;
        }

        /// <summary>
        /// Reads each inbox folder and then each sent folder by ID string and returns one flat
        /// list, with the inbox entries first. An inbox message becomes one model with Outgoing
        /// false and Email set to the sender. A sent message becomes one model per To recipient
        /// with Outgoing true; with no To recipients, it becomes a single model addressed to
        /// ReceivedBy. Example: a sent message to three people yields three models that differ only
        /// in Email.
        /// </summary>
        public List<EWSEmailModel> GetEWSEmails(ExchangeService exchangeService, List<string> inboxFoldersToSync, List<string> sentFoldersToSync, SearchFilter searchFilter)
        {
            List<EWSEmailModel> emailModels = new List<EWSEmailModel>();

            try
            {
                _logger.Trace("[EWS Service] Getting requested inbox items.");
                // Each string is turned into a FolderId, so the strings are expected to be
                // Exchange folder IDs; a bad ID fails the search and is logged inside
                // GetEWSItemsFromExchange.
                foreach (string folderString in inboxFoldersToSync)
                {
                    var folderToSearch = new FolderId(folderString);

                    //Get EWS mail items from Exchange
                    List<Item> items = GetEWSItemsFromExchange(exchangeService, folderToSearch, searchFilter);

                    // Cast items to a list of emails
                    items.RemoveAll(x => !(x is EmailMessage));
                    if (items.Any())
                    {
                        // Loads desiredMailPropertySet into the fetched messages in one batch call
                        // per folder, after the general property set already loaded during paging.
                        exchangeService.LoadPropertiesForItems(items, desiredMailPropertySet);
                        List<EWSEmailModel> incomingEmails = _mapper.Map<List<EWSEmailModel>>(items.Cast<EmailMessage>());

                        incomingEmails.ForEach(x =>
                        {
                            x.Outgoing = false;
                            // For an incoming message, the counterpart address recorded in Email
                            // is the sender's.
                            x.Email = x.Sender.Address;
                        });

                        emailModels.AddRange(incomingEmails);
                    }
                }

                _logger.Trace("[EWS Service] Getting requested sent items.");
                foreach (string folderString in sentFoldersToSync)
                {
                    var folderToSearch = new FolderId(folderString);

                    //Get EWS mail items from Exchange
                    List<Item> items = GetEWSItemsFromExchange(exchangeService, folderToSearch, searchFilter);

                    // Cast items to a list of emails
                    items.RemoveAll(x => !(x is EmailMessage));
                    if (items.Any())
                    {
                        exchangeService.LoadPropertiesForItems(items, desiredMailPropertySet);
                        List<EWSEmailModel> ewsEmails = _mapper.Map<List<EWSEmailModel>>(items.Cast<EmailMessage>());

                        List<EWSEmailModel> outgoingEmails = new List<EWSEmailModel>();
                        //If we our location is wrong for the item, we need to adjust the receiverID property in OT and set the
                        //sender's email address to the current email address and then switch to the CREATE action to create a new sent item.
                        ewsEmails.ForEach(item =>
                        {
                            // The null check comes before Any, so a model with no recipient list
                            // takes the ReceivedBy branch instead of throwing.
                            if (item.ToRecipients != null && item.ToRecipients.Any())
                            {
                                foreach (EmailAddress address in item.ToRecipients)
                                {
                                    // Each recipient gets its own model object, created by mapping
                                    // the base model onto a new EWSEmailModel, so setting Email on
                                    // one copy leaves the others unchanged.
                                    var outgoingEmail = _mapper.Map<EWSEmailModel>(item);
                                    outgoingEmail.Outgoing = true;
                                    outgoingEmail.Email = address.Address;

                                    outgoingEmails.Add(outgoingEmail);
                                }
                            }
                            else
                            {
                                var outgoingEmail = _mapper.Map<EWSEmailModel>(item);
                                outgoingEmail.Outgoing = true;
                                // ReceivedBy may be null; the null-conditional then leaves Email
                                // null instead of throwing.
                                outgoingEmail.Email = item.ReceivedBy?.Address;

                                outgoingEmails.Add(outgoingEmail);
                            }
                        });

                        // Only the per-recipient copies are added, not the base model mapped from
                        // the message.
                        emailModels.AddRange(outgoingEmails);
                    }
                }
            }
            catch (Exception e)
            {
                _logger.Debug("[EWS Service] Failed to map or get EWS mail items from Exchange. Logging Exception.", e);
                throw e;
            }

            return emailModels;
        }

        // Tasks
        public List<EWSTaskModel> GetEWSTasks(ExchangeService exchangeService, FolderId folderToSearch, SearchFilter searchFilter = null)
        {
            List<EWSTaskModel> taskModels = new List<EWSTaskModel>();

            try
            {
                //Get EWS task items from Exchange
                List<Item> items = GetEWSItemsFromExchange(exchangeService, folderToSearch, searchFilter);

                // Cast items to a list of tasks
                items.RemoveAll(x => !(x is Task));
                // Items of other types were removed above, because Cast<Task> throws at the first
                // item of another type. An empty folder gives an empty list.
                taskModels = _mapper.Map<List<EWSTaskModel>>(items.Cast<Task>());
            }
            catch (Exception e)
            {
                _logger.Debug("[EWS Service] Failed to map or get EWS Tasks from Exchange. Logging Exception.", e);
                throw e;
            }

            return taskModels;
        }

        public EWSTaskModel GetEWSTask(ExchangeService exchangeService, string ewsUniqueID)
        {
            EWSTaskModel taskModel = new EWSTaskModel();

            try
            {
                // Binds the task by unique ID through GetEWSTaskFromExchange and maps it onto a
                // new EWSTaskModel; failures are logged and rethrown.
                taskModel = _mapper.Map<EWSTaskModel>(GetEWSTaskFromExchange(exchangeService, ewsUniqueID));
            }
            catch (Exception e)
            {
                _logger.Debug("[EWS Service] Failed to map or get EWS Task from Exchange. Logging Exception.", e);
                throw e;
            }

            return taskModel;
        }

        /// <summary>
        /// Task in this file is the Exchange task item type. System.Threading.Tasks is not
        /// imported, so the name resolves to the Exchange type rather than a threading task.
        /// </summary>
        private Task GetEWSTaskFromExchange(ExchangeService exchangeService, string ewsUniqueID)
        {

            Task ewsTask = null;
            try
            {
                ewsTask = Task.Bind(exchangeService, new ItemId(ewsUniqueID), desiredPropertySet);
            }
            catch (Exception e)
            {
                _logger.Debug("[EWS Service] Failed to get EWS Task from Exchange. Logging Exception.", e);
                throw e;
            }

            return ewsTask;
        }

        /// <summary>
        /// Pages through one folder, with or without a search filter, and loads the OMXUtility
        /// property set with plain-text bodies into each non-empty page. It then removes items
        /// whose ItemClass getter throws. A failure while paging is logged and not rethrown, so
        /// callers receive the items gathered before the failure.
        /// </summary>
        private List<Item> GetEWSItemsFromExchange(ExchangeService exchangeService, FolderId folderToSearch, SearchFilter searchFilter)
        {
            //Set a view limit of 1000 items to limit the number of calls to Exchange. This will allow us to paginate through
            //up to 1000 items each call (per folder). We can utilize the offset to get all items if anything over 1000 items are
            //in a folder.
            int pageSize = 1000;
            // Example: a folder of 2500 items is read at offsets 0, 1000 and 2000. The third page
            // reports MoreAvailable false and ends the loop.
            ItemView view = new ItemView(pageSize);
            // The search returns IDs only; properties are loaded per page in one batch call below.
            view.PropertySet = PropertySet.IdOnly;

            bool moreResults = true;
            FindItemsResults<Item> findResults = null;
            List<Item> items = new List<Item>();

            try
            {
                // The same filter and view are reused on every pass; only the view offset changes
                // between pages.
                while (moreResults)
                {
                    if (searchFilter != null)
                    {
                        _logger.Trace("[EWS Service] Filtering items based on passed in search filter.");
                        findResults = exchangeService.FindItems(folderToSearch, searchFilter, view);
                    }
                    else
                    {
                        _logger.Trace("[EWS Service] No search filter passed in.");
                        findResults = exchangeService.FindItems(folderToSearch, view);
                    }

                    if (findResults.Any())
                    {
                        _logger.Trace("[EWS Service] Found items.");

                        // Bodies are requested as plain text before each page's batch load.
                        PropertySet desiredPropertySet = OMXUtility.desiredPropertySet;
                        desiredPropertySet.RequestedBodyType = BodyType.Text;
                        exchangeService.LoadPropertiesForItems(findResults, desiredPropertySet);
                    }

                    items.AddRange(findResults);

                    // The offset advances by a full page only while Exchange reports more results.
                    moreResults = findResults.MoreAvailable;
                    if (moreResults)
                        view.Offset += pageSize;
                }
            }
            catch (Exception e)
            {
                // Execution continues to the corruption check with the partial list instead of
                // rethrowing.
                _logger.Debug("[OMX] [EWS Service] Failed to get items from Exchange.", e);
            }

            // Failing items are collected first and removed after the loop, because removing from
            // a List while enumerating it with foreach throws InvalidOperationException.
            List<Item> itemsToRemove = new List<Item>();

            foreach (var item in items)
            {
                try
                {
                    //This attempts to loads each items ItemClass property to see if Exchange will throw an error because the item is 
                    //corrupted. If so, we remove the item so it isn't attempted to sync.
                    var temp = item.ItemClass;
                }
                catch (Exception e)
                {
                    _logger.Debug($"[OMX] [EWS Service] Possible corruption found for item with ID = {item.Id.UniqueId}.", e);
                    itemsToRemove.Add(item);
                }
            }

            items.RemoveAll(x => itemsToRemove.Contains(x));
            return items;
        }
        #endregion

        // Create
        #region Create Methods
        public void CreateNewEWSContact(ExchangeService exchangeService, FolderId contactFolderToSync, object sourceContact, OMXUtility.ContactType contactType)
        {
            try
            {
                // The blank contact is built in memory and not saved until after mapping, so a
                // failed cast or mapping leaves nothing behind in Exchange.
                Contact ewsContact = CreateNewEWSContactInstance(exchangeService);

                string otLinkID = string.Empty;
                // sourceContact has to be the model type that contactType names, or its cast
                // throws InvalidCastException. A value matching no case leaves the blank contact
                // with an empty link ID, and that contact is still saved.
                switch (contactType)
                {
                    case OMXUtility.ContactType.OTMain:
                        {
                            var mainContact = (OTContactModel)sourceContact;
                            _logger.Trace($"[EWS Service] Source contact is a main OT contact with ID {mainContact.ContactID} and will map to the EWS contact.");
                            otLinkID = mainContact.OTLinkID;
                            _mapper.Map<OTContactModel, Contact>(mainContact, ewsContact);
                            break;
                        }
                    case OMXUtility.ContactType.OTAlternate:
                        {
                            var altContact = (AlternateModel)sourceContact;
                            _logger.Trace($"[EWS Service] Source contact is a alt OT contact with ID {altContact.AltContactID} and will map to the EWS contact.");
                            otLinkID = altContact.OTLinkID;
                            _mapper.Map<AlternateModel, Contact>(altContact, ewsContact);
                            break;
                        }
                    case OMXUtility.ContactType.OTDependent:
                        {
                            var depContact = (DependentModel)sourceContact;
                            _logger.Trace($"[EWS Service] Source contact is a dependent OT contact with ID {depContact.FamilyInfoID} and will map to the EWS contact.");
                            otLinkID = depContact.OTLinkID;
                            _mapper.Map<DependentModel, Contact>(depContact, ewsContact);
                            break;
                        }
                }

                // The link ID is written as an extended property before Save, so the new item
                // carries it from its first save.
                ewsContact.SetExtendedProperty(extendedPropertyOTLinkID, otLinkID);
                ewsContact.Save(contactFolderToSync);
                // Reloads only LastModifiedTime, so after the save the in-memory item holds the
                // server's modification stamp.
                ewsContact.Load(new PropertySet(ItemSchema.LastModifiedTime));

                _logger.Trace($"[OMX] [EWS Service] Created new EWS contact with link ID = {otLinkID}");
            }
            catch (Exception e)
            {
                _logger.Debug("[EWS Service] Failed to create EWS contact. Logging Exception.", e);
                throw e;
            }
        }

        /// <summary>
        /// The blank appointment is saved to the calendar by CreateNewEWSAppointmentInstance before
        /// any mapping. Mapping changes are therefore written with Update, and a failure after that
        /// save leaves the blank appointment in the folder. The OT link ID is not written here;
        /// SetEWSAppointmentOTLinkID writes it separately.
        /// </summary>
        public string CreateNewEWSAppointment(ExchangeService exchangeService, FolderId calendarFolderToSync, object sourceAppointment, OMXUtility.AppointmentType appointmentType)
        {
            Appointment ewsAppointment = null;
            try
            {
                ewsAppointment = CreateNewEWSAppointmentInstance(exchangeService, calendarFolderToSync);

                string otLinkID = string.Empty;
                // sourceAppointment has to match the model type that appointmentType names, or its
                // cast throws. A value matching no case saves the blank appointment unchanged.
                switch (appointmentType)
                {
                    case OMXUtility.AppointmentType.OTAppointmentModel:
                        {
                            var otAppointment = (AppointmentModel)sourceAppointment;
                            _logger.Trace($"[EWS Service] Source contact is a OT appointment with ID {otAppointment.ScheduleID} and will map to the EWS appointment.");
                            otLinkID = otAppointment.OTLinkID;
                            _mapper.Map<AppointmentModel, Appointment>(otAppointment, ewsAppointment);
                            break;
                        }
                    case OMXUtility.AppointmentType.EWSAppointmentModel:
                        {
                            var ewsAppointmentModel = (EWSAppointmentModel)sourceAppointment;
                            _logger.Trace($"[EWS Service] Source contact is a EWS appointment with link ID {ewsAppointmentModel.OTLinkID} and will map to the EWS appointment.");
                            otLinkID = ewsAppointmentModel.OTLinkID;
                            _mapper.Map<EWSAppointmentModel, Appointment>(ewsAppointmentModel, ewsAppointment);
                            break;
                        }
                }

                // AlwaysOverwrite replaces the server copy regardless of intervening changes, and
                // SendToNone keeps attendees from receiving updates.
                ewsAppointment.Update(ConflictResolutionMode.AlwaysOverwrite, SendInvitationsOrCancellationsMode.SendToNone);
                ewsAppointment.Load(new PropertySet(ItemSchema.LastModifiedTime));

                _logger.Trace($"[OMX] [EWS Service] Created new EWS appointment with link ID = {otLinkID}");
            }
            catch (Exception e)
            {
                _logger.Debug("[EWS Service] Failed to create EWS appointment. Logging Exception.", e);
                throw e;
            }

            // Reached only on success, so this is the unique ID of the saved appointment.
            return ewsAppointment.Id.UniqueId;
        }

        #region Recurrence
        /// <summary>
        /// Saves a blank appointment, maps the OT master fields and then the recurrence pattern
        /// onto it, and updates it into a series. It then applies each OT exception to the matching
        /// occurrence. Failed exceptions are logged and skipped inside CopyOTExceptionsToEWS, so
        /// the master's ID is returned even if some occurrences were left unchanged.
        /// </summary>
        public string CreateNewEWSAppointmentSeries(ExchangeService exchangeService, FolderId calendarFolderToSync, RepeatingGroup repeatingGroup)
        {
            _logger.Trace($"[OMX] [EWS Service] Creating new EWS repeating series with start date: {repeatingGroup.Master.Start}.");

            // Placed outside the try; a failure here is logged by the helper itself and still
            // propagates.
            Appointment ewsMasterAppointment = CreateNewEWSAppointmentInstance(exchangeService, calendarFolderToSync);

            try
            {
                _mapper.Map<RepeatAppointmentModel, Appointment>(repeatingGroup.Master, ewsMasterAppointment);
                // Both maps write into the same item, and a single Update then saves the fields
                // and the pattern together.
                _mapper.Map<RecurrenceModel, Appointment>(repeatingGroup.RecurrenceModel, ewsMasterAppointment);

                ewsMasterAppointment.Update(ConflictResolutionMode.AlwaysOverwrite, SendInvitationsOrCancellationsMode.SendToNone);
                // Reloading after the Update refreshes the master. Its unique ID is what each
                // CopyOTExceptionsToEWS call uses to pick out occurrences of this series.
                ewsMasterAppointment.Load(desiredPropertySet);

                List<RecurrenceExceptionModel> exceptions = OMXUtility.GetOTRecurrenceExceptions(repeatingGroup);
                _logger.Trace($"[OMX] [EWS Service] Copying OT exceptions to Exchange if any.");
                foreach (var exception in exceptions)
                {
                    // Each exception is located by its original start, so it needs to match a
                    // generated occurrence of the new series to the tick.
                    CopyOTExceptionsToEWS(exchangeService, calendarFolderToSync, exception, ewsMasterAppointment.Id.UniqueId);
                }

                ewsMasterAppointment.Load(new PropertySet(ItemSchema.LastModifiedTime));
            }
            catch (Exception e)
            {
                _logger.Debug("[EWS Service] Failed to create EWS appointment series. Logging Exception.", e);
                throw e;
            }

            return ewsMasterAppointment.Id.UniqueId;
        }
        #endregion

        /// <summary>
        /// Maps the OT source onto a blank in-memory task, replaces its body text with
        /// GenerateEWSTaskBody output, tags it with the OT link ID and saves it to the employee's
        /// task folder. The task does not exist in Exchange until that save.
        /// </summary>
        public void CreateNewEWSTask(ExchangeService exchangeService, EmployeeModel employee, object sourceTask, OMXUtility.TaskType taskType)
        {
            try
            {
                Task ewsTask = CreateNewEWSTaskInstance(exchangeService);

                _logger.Trace("[EWS Service] Creating new EWS task.");
                switch (taskType)
                {
                    case OMXUtility.TaskType.Call:
                        {
                            var callTask = (CallModel)sourceTask;
                            _logger.Trace($"[EWS Service] Source task is a call with ID {callTask.CallID} and will map to the EWS task.");
                            _mapper.Map<CallModel, Task>(callTask, ewsTask);
                            // The generated body is assigned after the mapping, so it replaces any
                            // body text the map wrote.
                            ewsTask.Body.Text = GenerateEWSTaskBody(sourceTask, callTask.CallID, OMXUtility.TaskType.Call, employee);
                            break;
                        }
                    case OMXUtility.TaskType.ToDo:
                        {
                            var todo = (ToDoModel)sourceTask;
                            _logger.Trace($"[EWS Service] Source task is a ToDo with ID {todo.ToDoID} and will map to the EWS task.");
                            _mapper.Map<ToDoModel, Task>(todo, ewsTask);
                            ewsTask.Body.Text = GenerateEWSTaskBody(sourceTask, todo.ToDoID, OMXUtility.TaskType.ToDo, employee);
                            break;
                        }
                    case OMXUtility.TaskType.ProjectAssignment:
                        {
                            var project = (ProjectAssignmentModel)sourceTask;
                            _logger.Trace($"[EWS Service] Source task is a project assignment with ID {project.StatusID} and will map to the EWS task.");
                            _mapper.Map<ProjectAssignmentModel, Task>(project, ewsTask);
                            ewsTask.Body.Text = GenerateEWSTaskBody(sourceTask, project.StatusID, OMXUtility.TaskType.ProjectAssignment, employee);
                            break;
                        }
                }

                // The link ID comes from whichever of the three model types sourceTask actually
                // is, independent of taskType. The as-casts yield null for any other type instead
                // of throwing.
                ewsTask.SetExtendedProperty(extendedPropertyOTLinkID, (sourceTask as CallModel)?.OTLinkID ?? (sourceTask as ToDoModel)?.OTLinkID ?? (sourceTask as ProjectAssignmentModel)?.OTLinkID);
                // Saved into the employee's configured task folder, not a folder parameter.
                ewsTask.Save(employee.ExchangeTaskFolderToSync);
                ewsTask.Load(new PropertySet(ItemSchema.LastModifiedTime));
            }
            catch (Exception e)
            {
                _logger.Debug("[EWS Service] Failed to create EWS Task. Logging Exception.", e);
                throw e;
            }
        }
        #endregion

        //Update
        #region Update Methods
        public void UpdateEWSContact(ExchangeService exchangeService, FolderId contactFolderToSync, string ewsUniqueID, object sourceContact, OMXUtility.ContactType contactType)
        {
            try
            {
                // Binds without a custom property set, and the OT link ID is used only for
                // logging; the extended property is not rewritten on update.
                Contact ewsContact = Contact.Bind(exchangeService, new ItemId(ewsUniqueID));

                string otLinkID = string.Empty;
                // The cast has to match contactType. A value matching no case still runs Update,
                // with nothing mapped onto the contact.
                switch (contactType)
                {
                    case OMXUtility.ContactType.OTMain:
                        {
                            var otMainContact = (OTContactModel)sourceContact;
                            _logger.Trace($"[EWS Service] Soruce contact is a OT main contact with ID = {otMainContact.ContactID}");
                            otLinkID = otMainContact.OTLinkID;
                            _mapper.Map<OTContactModel, Contact>(otMainContact, ewsContact);
                            break;
                        }
                    case OMXUtility.ContactType.OTAlternate:
                        {
                            var otAltContact = (AlternateModel)sourceContact;
                            _logger.Trace($"[EWS Service] Soruce contact is a OT alt contact with ID = {otAltContact.AltContactID}");
                            otLinkID = otAltContact.OTLinkID;
                            _mapper.Map<AlternateModel, Contact>(otAltContact, ewsContact);
                            break;
                        }
                    case OMXUtility.ContactType.OTDependent:
                        {
                            var otDepContact = (DependentModel)sourceContact;
                            _logger.Trace($"[EWS Service] Soruce contact is a OT dependent contact with ID = {otDepContact.FamilyInfoID}");
                            otLinkID = otDepContact.OTLinkID;
                            _mapper.Map<DependentModel, Contact>(otDepContact, ewsContact);
                            break;
                        }
                }


                // AlwaysOverwrite replaces the server copy even if the contact changed in Exchange
                // after the bind.
                ewsContact.Update(ConflictResolutionMode.AlwaysOverwrite);
                ewsContact.Load(new PropertySet(ItemSchema.LastModifiedTime));

                _logger.Trace($"[OMX] [EWS Service] Updated EWS contact with link ID = {otLinkID}");
            }
            catch (Exception e)
            {
                _logger.Debug("[EWS Service] Failed to update EWS contact. Logging Exception.", e);
                throw e;
            }
        }

        public void UpdateEWSAppointment(ExchangeService exchangeService, FolderId calendarFolderToSync, string ewsUniqueID, AppointmentModel sourceAppointment)
        {
            try
            {
                // Binds the exact ID, so an occurrence ID updates only that occurrence and a
                // master ID updates the series master.
                Appointment ewsAppointment = Appointment.Bind(exchangeService, new ItemId(ewsUniqueID), desiredPropertySet);

                _mapper.Map<AppointmentModel, Appointment>(sourceAppointment, ewsAppointment);

                ewsAppointment.Update(ConflictResolutionMode.AlwaysOverwrite, SendInvitationsOrCancellationsMode.SendToNone);
                ewsAppointment.Load(new PropertySet(ItemSchema.LastModifiedTime));

                _logger.Trace($"[OMX] [EWS Service] Updated EWS appointment with link ID = {sourceAppointment.OTLinkID}");
            }
            catch (Exception e)
            {
                _logger.Debug("[EWS Service] Failed to update EWS appointment. Logging Exception.", e);
                throw e;
            }
        }

        #region Recurrence
        /// <summary>
        /// Resolves the master, maps the OT master fields onto it and saves them. Only when
        /// OMXUtility.IsRecurrenceMatch reports a pattern difference does it rewrite the recurrence
        /// and then replay the exceptions Exchange had before the rewrite. Finally it copies OT
        /// exceptions whose original day has no Exchange exception yet.
        /// </summary>
        public void UpdateEWSAppointmentSeries(ExchangeService exchangeService, FolderId calendarFolderToSync, RepeatingGroup otRepeatingGroup, string ewsUniqueID)
        {
            try
            {
                Appointment ewsMasterAppointment = GetEWSMasterAppointmentFromExchange(exchangeService, ewsUniqueID);

                _logger.Trace("[OMX] [EWS Service] Updating the EWS master appointment.");

                //Update EWS Appointment
                _mapper.Map<RepeatAppointmentModel, Appointment>(otRepeatingGroup.Master, ewsMasterAppointment);
                ewsMasterAppointment.Update(ConflictResolutionMode.AlwaysOverwrite, SendInvitationsOrCancellationsMode.SendToNone);

                // The comparison uses the master after the field update, including its current
                // duration in whole minutes.
                if (!OMXUtility.IsRecurrenceMatch(otRepeatingGroup.RecurrenceModel, ewsMasterAppointment.Recurrence, ewsMasterAppointment.FirstOccurrence, (int)ewsMasterAppointment.Duration.TotalMinutes))
                {
                    _logger.Trace("[OMX] [EWS Service] The recurrence models for the EWS repeating series and the OT repeating series no longer match. Updating the EWS recurrence model.");

                    // The exceptions and the duration are captured before the pattern is
                    // rewritten, so UpdateEWSExceptions can place the earlier exceptions onto the
                    // new pattern.
                    var originalEwsExceptions = GetEWSRecurrenceExceptions(exchangeService, ewsMasterAppointment);
                    //Save the original duration from the master EWS appointment as we will need it later
                    int originalDuration = (int)ewsMasterAppointment.Duration.TotalMinutes;

                    _mapper.Map<RecurrenceModel, Appointment>(otRepeatingGroup.RecurrenceModel, ewsMasterAppointment);
                    ewsMasterAppointment.Update(ConflictResolutionMode.AlwaysOverwrite, SendInvitationsOrCancellationsMode.SendToNone);

                    // The master's own unique ID is passed, so the replay targets this series even
                    // when the caller supplied an occurrence ID.
                    UpdateEWSExceptions(exchangeService, calendarFolderToSync, otRepeatingGroup, originalEwsExceptions, originalDuration, ewsMasterAppointment.Id.UniqueId);
                }

                // Re-read after any replay, so OT exceptions are skipped for days that now already
                // have an Exchange exception.
                List<EWSRecurrenceException> ewsExceptions = GetEWSRecurrenceExceptionsWithUniqueID(exchangeService, ewsMasterAppointment.Id.UniqueId);
                List<RecurrenceExceptionModel> otExceptions = OMXUtility.GetOTRecurrenceExceptions(otRepeatingGroup);
                _logger.Trace($"[OMX] [EWS Service] Copying Exceptions to EWS from OT, if any.");
                // Matching is by calendar day only. Example: an OT exception originally on day D
                // is skipped if Exchange has any modified or deleted occurrence whose original
                // start falls on day D, whatever its time.
                foreach (RecurrenceExceptionModel otException in otExceptions.Where(x => !ewsExceptions.Any(y => y.OriginalDate.Date == x.OriginalDate.Date)))
                {
                    CopyOTExceptionsToEWS(exchangeService, calendarFolderToSync, otException, ewsMasterAppointment.Id.UniqueId);
                }

                ewsMasterAppointment.Load(new PropertySet(ItemSchema.LastModifiedTime));
            }
            catch (Exception e)
            {
                _logger.Debug("[EWS Service] Failed to update EWS appointment series. Logging Exception.", e);
                throw e;
            }
        }

        /// <summary>
        /// Replays earlier Exchange exceptions onto a rewritten pattern, in OriginalDate order.
        /// Each exception is moved to the last pattern day on or before its own day, a second
        /// exception landing on the same day is dropped, and a deletion is kept only if its
        /// original day is itself a pattern day. Each survivor is then written through
        /// CopyOriginalEWSExceptionsToEWS.
        /// </summary>
        private void UpdateEWSExceptions(ExchangeService exchangeService, FolderId calendarFolderToSync, RepeatingGroup otReapeatAppointment,
                                         List<EWSRecurrenceException> exceptions, int originalDuration, string ewsMasterUniqueID)
        {
            try
            {
                // currentDate is the last pattern day reached and is carried from one exception to
                // the next, which is why the exceptions have to be processed in date order.
                DateTime currentDate = otReapeatAppointment.RecurrenceModel.PatternStart;
                //Start from the pattern start to get all occurrences from the start date without concerning what the current date is.
                DateTime conflict = DateTime.MinValue;
                //day to track previous exception to ensure deleted occurrences don't create conflict.

                foreach (EWSRecurrenceException exception in exceptions.OrderBy(x => x.OriginalDate))
                {
                    //If it is deleted, we don't need to change its start and end dates in order to place it onto the pattern
                    if (!exception.IsDeleted)
                    {
                        _logger.Trace("[EWS Service] Updating the start and end fields of the exception if they matched the original pattern.");
                        // If Start still equals the original start, the occurrence was never
                        // moved, so its start is put onto the new pattern time given by Time with
                        // the OT master's start; a start the user moved is kept. Afterwards, if
                        // its duration still equals the series' original one, End is reset from
                        // the OT master's duration; a custom duration is kept.
                        if (exception.Appointment.Start == exception.OriginalDate)
                        {
                            // These Start and End changes exist only in memory until
                            // CopyOriginalEWSExceptionsToEWS maps this appointment onto the target
                            // occurrence.
                            exception.Appointment.Start = exception.OriginalDate.Time(otReapeatAppointment.Master.Start);
                        }

                        //Update End in Exception if the duration was not changed
                        if (exception.Appointment.Duration.TotalMinutes == originalDuration)
                            exception.Appointment.End = exception.Appointment.Start.AddMinutes(otReapeatAppointment.Master.Duration);
                    }

                    // Deleted exceptions are placed by their original day and modified ones by
                    // their possibly rebased start day. Example: if successive GetNextFrom results
                    // from a pattern start on day 1 are days 8 and 15, a modified occurrence
                    // starting on day 10 leaves currentDate at day 8.
                    while (otReapeatAppointment.RecurrenceModel.GetNextFrom(currentDate).Date <= (exception.IsDeleted ? exception.OriginalDate.Date : exception.Appointment.Start.Date))
                    {
                        currentDate = otReapeatAppointment.RecurrenceModel.GetNextFrom(currentDate).Date;
                    }

                    // conflict holds the day of the last exception copied. A later exception
                    // landing on that same pattern day is skipped, so one occurrence does not
                    // receive two exceptions.
                    if (conflict == currentDate)
                    {
                        _logger.Trace("[EWS Service] If the exception conflicts with the previous one, we know that an occurrence was deleted, so we won't re-add this one.");
                        continue;
                    }

                    if(exception.IsDeleted)
                    {
                        // A deletion is replayed only when its original day is itself the pattern
                        // day reached. Otherwise that day is not on the new pattern and nothing is
                        // deleted.
                        if (exception.OriginalDate.Date != currentDate)
                            continue;
                    }

                    _logger.Trace("[EWS Service] Copying the original EWS exception to Exchange.");
                    // Set before the copy, and the copy swallows its own failures, so even a
                    // failed copy still blocks later exceptions for the same day.
                    conflict = currentDate;
                    // Both branches target the occurrence at currentDate combined through Time
                    // with the OT master's start. A modified entry also carries its adjusted
                    // appointment, whose mapped fields are written onto that occurrence.
                    CopyOriginalEWSExceptionsToEWS(exchangeService, calendarFolderToSync, exception.IsDeleted
                        ? new EWSRecurrenceException(currentDate.Time(otReapeatAppointment.Master.Start), exception.IsDeleted)
                        : new EWSRecurrenceException(currentDate.Time(otReapeatAppointment.Master.Start), exception.IsDeleted, exception.Appointment), ewsMasterUniqueID);
                }
            }
            catch (Exception e)
            {
                _logger.Debug("[EWS Service] Failed to update EWS appointment exceptions. Logging Exception.", e);
                throw e;
            }
        }
        #endregion

        /// <summary>
        /// Updates an existing Exchange task in place from the OT source, regenerating its body
        /// text. The OT link ID is not rewritten, and an unmatched taskType saves the task
        /// unchanged.
        /// </summary>
        public void UpdateEWSTask(ExchangeService exchangeService, EmployeeModel employee, string ewsUniqueID, object sourceTask, OMXUtility.TaskType taskType)
        {
            try
            {
                // Binds without a custom property set; the mapping and body text then overwrite
                // the loaded values.
                Task ewsTask = Task.Bind(exchangeService, new ItemId(ewsUniqueID));

                _logger.Trace($"[EWS Service] Attempting to update EWS task with ID: {ewsTask.Id.UniqueId}");
                switch (taskType)
                {
                    case OMXUtility.TaskType.Call:
                        {
                            var callTask = (CallModel)sourceTask;
                            _logger.Trace($"[EWS Service] Source task is a call with ID {callTask.CallID} and will map to the EWS task.");
                            _mapper.Map<CallModel, Task>(callTask, ewsTask);
                            ewsTask.Body.Text = GenerateEWSTaskBody(sourceTask, callTask.CallID, OMXUtility.TaskType.Call, employee);
                            break;
                        }
                    case OMXUtility.TaskType.ToDo:
                        {
                            var todo = (ToDoModel)sourceTask;
                            _logger.Trace($"[EWS Service] Source task is a ToDo with ID {todo.ToDoID} and will map to the EWS task.");
                            _mapper.Map<ToDoModel, Task>(todo, ewsTask);
                            ewsTask.Body.Text = GenerateEWSTaskBody(sourceTask, todo.ToDoID, OMXUtility.TaskType.ToDo, employee);
                            break;
                        }
                    case OMXUtility.TaskType.ProjectAssignment:
                        {
                            var project = (ProjectAssignmentModel)sourceTask;
                            _logger.Trace($"[EWS Service] Source task is a project assignment with ID {project.StatusID} and will map to the EWS task.");
                            _mapper.Map<ProjectAssignmentModel, Task>(project, ewsTask);
                            ewsTask.Body.Text = GenerateEWSTaskBody(sourceTask, project.StatusID, OMXUtility.TaskType.ProjectAssignment, employee);
                            break;
                        }
                }

                // AlwaysOverwrite replaces the server copy even if the task changed after the
                // bind.
                ewsTask.Update(ConflictResolutionMode.AlwaysOverwrite);
                ewsTask.Load(new PropertySet(ItemSchema.LastModifiedTime));
            }
            catch (Exception e)
            {
                _logger.Debug("[EWS Service] Failed to update EWS Task. Logging Exception.", e);
                throw e;
            }
        }
        #endregion

        #region Delete Methods
        public void DeleteEWSContact(ExchangeService exchangeService, string ewsUniqueID)
        {
            try
            {
                // HardDelete removes the contact permanently instead of moving it to Deleted
                // Items. Failures are logged and not rethrown, so the caller does not learn of
                // them.
                Contact.Bind(exchangeService, new ItemId(ewsUniqueID)).Delete(DeleteMode.HardDelete);
                _logger.Trace($"[OMX] [EWS Service] Deleted EWS orphan with unique ID = {ewsUniqueID}");
            }
            catch (Exception e)
            {
                _logger.Debug($"[EWS Service] Failed to delete EWS contact with unique ID = {ewsUniqueID}", e);
            }
        }

        public void DeleteEWSAppointment(ExchangeService exchangeService, string ewsUniqueID)
        {
            _logger.Trace($"[OMX] [EWS Service] Deleting EWS appointment with unique ID = {ewsUniqueID}");

            try
            {
                // Deletes permanently and sends no cancellations. Failures are logged and not
                // rethrown.
                Appointment.Bind(exchangeService, new ItemId(ewsUniqueID)).Delete(DeleteMode.HardDelete ,SendCancellationsMode.SendToNone);            }
            catch (Exception e)
            {
                _logger.Debug($"[OMX] [EWS Service] Failed to delete EWS appointment with unique ID = {ewsUniqueID}", e);
            }
        }

        public void DeleteEWSEmail(ExchangeService exchangeService, string ewsUniqueID)
        {
            _logger.Trace($"[OMX] [EWS Service] Deleting EWS email with unique ID = {ewsUniqueID}, item will be moved to the deleted items folder.");

            // Unlike the other deletes, this one moves the message to Deleted Items instead of
            // removing it permanently. Failures are logged and not rethrown.
            try
            {
                //NOTE: The item is moved to the deleted items folder, since the folder does not house the item we wish to delete.
                EmailMessage.Bind(exchangeService, new ItemId(ewsUniqueID)).Delete(DeleteMode.MoveToDeletedItems);
            }
            catch (Exception e)
            {
                _logger.Debug($"[OMX] [EWS Service] Failed to delete EWS appointment with unique ID = {ewsUniqueID}", e);
            }
        }

        public void DeleteEWSTask(ExchangeService exchangeService, string ewsUniqueID)
        {
            try
            {
                // Deletes permanently. Unlike the contact, appointment and email deletes, this one
                // rethrows its failure.
                Task.Bind(exchangeService, new ItemId(ewsUniqueID)).Delete(DeleteMode.HardDelete);
            }
            catch (Exception e)
            {
                _logger.Debug($"[OMX] [EWS Service] Failed to delete EWS task with unique ID = {ewsUniqueID}", e);
                throw e;
            }
        }
        #endregion

        #region Create Instance Methods
        /// <summary>
        /// Creates an unsaved contact with blank name, company, phone, email, address, job title,
        /// body and home page fields so that the mapping has every field present to write into.
        /// Saving is left to the caller.
        /// </summary>
        private Contact CreateNewEWSContactInstance(ExchangeService exchangeService)
        {
            Contact newContact = null;

            try
            {
                newContact = new Contact(exchangeService);
                newContact.GivenName = string.Empty;
                newContact.MiddleName = string.Empty;
                newContact.Surname = string.Empty;
                // File-as is set to the "Surname, GivenName" form, so Exchange derives it from
                // whatever names the mapping writes.
                newContact.FileAsMapping = FileAsMapping.SurnameCommaGivenName;
                newContact.CompanyName = string.Empty;
                newContact.PhoneNumbers[PhoneNumberKey.BusinessFax] = string.Empty;
                newContact.PhoneNumbers[PhoneNumberKey.BusinessPhone] = string.Empty;
                newContact.PhoneNumbers[PhoneNumberKey.HomePhone] = string.Empty;
                newContact.PhoneNumbers[PhoneNumberKey.MobilePhone] = string.Empty;
                newContact.EmailAddresses[EmailAddressKey.EmailAddress1] = string.Empty;
                // An empty address entry is placed under the Business key.
                newContact.PhysicalAddresses[PhysicalAddressKey.Business] = new PhysicalAddressEntry(); // Essentially empty
                newContact.JobTitle = string.Empty;
                newContact.Body = string.Empty;
                newContact.BusinessHomePage = string.Empty;
            }
            catch (Exception e)
            {
                _logger.Debug("[EWS Service] Failed to create new EWS task. Logging Exception.", e);
                throw e;
            }

            return newContact;
        }
        #endregion

        /// <summary>
        /// Returns the contact's photo as PNG bytes only when otContactImageSource is null or 0;
        /// any other value returns null without reading attachments. The photo is saved to a
        /// uniquely named temporary file, decoded with System.Drawing, re-encoded as PNG in memory,
        /// and the file is deleted. Any failure inside the try yields null.
        /// </summary>
        public byte[] GetExchangeContactPicture(ExchangeService exchangeService, string ewsUniqueID, int? otContactImageSource)
        {
            // The bind sits outside the try, so a bad ID throws to the caller even when the image
            // source value would have led to a null return.
            var ewsContact = Contact.Bind(exchangeService, new ItemId(ewsUniqueID), desiredPropertySet);
            // GetValueOrDefault turns null into 0, so a missing value counts as "read the picture
            // from Exchange".
            if (otContactImageSource.GetValueOrDefault() != 0)
            {
                return null;
            }
            else
            {
                byte[] picBytes = null;

                try
                {
                    // Photo attachments are loaded first so that their content is present when the
                    // picture attachment is picked and written out below.
                    foreach (Attachment attachment in ewsContact.Attachments)
                        if ((attachment as FileAttachment)?.IsContactPhoto == true)
                            attachment.Load();

                    FileAttachment attach = ewsContact.GetContactPictureAttachment();
                    if (attach != null)
                    {
                        // A null result from CreateDirectory is treated as failure: null is
                        // returned and nothing is written.
                        if (CreateDirectory(tempContactPicturePath) == null)
                        {
                            _logger.Trace("[OMX] [EWS Service] Contact picture import failed. Could not create temp directory.");
                            return picBytes;
                        }

                        // The "N" format gives 32 hex digits with no hyphens, appended directly to
                        // tempContactPicturePath, so that path has to end with a directory
                        // separator.
                        string tempPath = $"{tempContactPicturePath}{Guid.NewGuid().ToString("N")}";
                        attach.Load(tempPath);

                        FileInfo file = new FileInfo(tempPath);
                        // Image.FromFile holds the file open until the image is disposed.
                        // Disposing it before the Delete below lets the deletion succeed.
                        using (Image img = Image.FromFile(file.FullName))
                        {
                            using (MemoryStream ms = new MemoryStream())
                            {
                                img.Save(ms, System.Drawing.Imaging.ImageFormat.Png);
                                picBytes = ms.ToArray();
                                ms.Close();
                            }
                        }

                        file.Delete();
                    }
                }
                catch (Exception e)
                {
                    // A failure anywhere in reading, decoding or encoding is logged and turned
                    // into a null result instead of an exception.
                    _logger.Debug($"[OMX] [EWS Service] Failed to get the contact picutre from the Exchange contact with unique ID = {ewsContact.Id.UniqueId}.", e);
                    picBytes = null;
                }

                return picBytes;
            }
        }

        public void SetEWSContactOTLinkID(ExchangeService exchangeService, string ewsUniqueID, string otLinkID)
        {
            try
            {
                Contact ewsContact = Contact.Bind(exchangeService, new ItemId(ewsUniqueID));
                ewsContact.SetExtendedProperty(extendedPropertyOTLinkID, otLinkID);
                // Only the link ID is changed, but AlwaysOverwrite still overrides any server-side
                // change made since the bind.
                ewsContact.Update(ConflictResolutionMode.AlwaysOverwrite);
            }
            catch (Exception e)
            {
                _logger.Debug("[EWS Service] Failed to set OT link ID for the EWS contact. Logging Exception.", e);
                throw e;
            }
        }

        /// <summary>
        /// Creates and immediately saves a blank appointment in the calendar folder, so the item
        /// has an ID before any mapping. It is then reloaded with the full property set so that
        /// mapping and Update work on a server-backed item.
        /// </summary>
        private Appointment CreateNewEWSAppointmentInstance(ExchangeService exchangeService, FolderId calendarFolderToSync)
        {
            Appointment newAppointment = new Appointment(exchangeService);

            try
            {
                newAppointment.Body = string.Empty;
                newAppointment.Location = string.Empty;
                newAppointment.Start = nullDate;
                newAppointment.End = nullDate;
                newAppointment.IsAllDayEvent = false;
                newAppointment.IsReminderSet = false;
                newAppointment.ReminderMinutesBeforeStart = 0;
                newAppointment.Importance = Importance.Low;
                newAppointment.Subject = string.Empty;
                // SendToNone keeps attendees from receiving anything for the blank appointment.
                newAppointment.Save(calendarFolderToSync, SendInvitationsMode.SendToNone);
                newAppointment.Load(desiredPropertySet);
            }
            catch (Exception e)
            {
                _logger.Debug("[EWS Service] Failed to create new EWS appointment. Logging Exception.", e);
                throw e;
            }

            return newAppointment;
        }

        public void SetEWSAppointmentOTLinkID(ExchangeService exchangeService, string ewsUniqueID, string otLinkID)
        {
            try
            {
                Appointment ewsAppointment = Appointment.Bind(exchangeService, new ItemId(ewsUniqueID));
                ewsAppointment.SetExtendedProperty(extendedPropertyOTLinkID, otLinkID);
                // Sets only the link ID, overwriting the server copy without sending updates to
                // attendees.
                ewsAppointment.Update(ConflictResolutionMode.AlwaysOverwrite, SendInvitationsOrCancellationsMode.SendToNone);
            }
            catch (Exception e)
            {
                _logger.Debug("[EWS Service] Failed to set OT link ID for the EWS appointment. Logging Exception.", e);
                throw e;
            }
        }

        #region Recurrence
        /// <summary>
        /// Applies one OT exception to the Exchange occurrence that starts exactly at
        /// exception.OriginalDate in the given series. A deletion removes that occurrence; a
        /// modification maps exception.Event onto it and saves without notifying attendees. Any
        /// failure, including no occurrence being found, is logged and not rethrown, so the calling
        /// loop goes on to the next exception.
        /// </summary>
        private void CopyOTExceptionsToEWS(ExchangeService exchangeService, FolderId calendarFolderToSync, RecurrenceExceptionModel exception, string ewsMasterAppointmentID)
        {
            try
            {
                // OriginalDate has to carry the occurrence's exact start time, not only its day,
                // because the lookup compares Start to the tick.
                Appointment ewsAppointment = GetEWSAppointmentOccurence(exchangeService, calendarFolderToSync, exception.OriginalDate, ewsMasterAppointmentID);
                ewsAppointment.Load(desiredPropertySet);

                if (exception.IsDeleted)
                {
                    _logger.Trace($"[OMX] [EWS Service] Deleting EWS appointment with start date: {ewsAppointment.Start} because the occurence is deleted in OT.");
                    // Deleting one occurrence item removes that date from the series; the master
                    // and the other occurrences remain.
                    ewsAppointment.Delete(DeleteMode.HardDelete);
                }
                else
                {
                    _logger.Trace($"[OMX] [EWS Service] Modifying EWS occurrence with start date: {ewsAppointment.Start} because the occurence is modified in OT.");
                    // Only the fields written by the AppointmentModel-to-Appointment map change on
                    // the occurrence.
                    _mapper.Map<AppointmentModel, Appointment>(exception.Event, ewsAppointment);
                    ewsAppointment.Update(ConflictResolutionMode.AlwaysOverwrite, SendInvitationsOrCancellationsMode.SendToNone);
                    ewsAppointment.Load(new PropertySet(ItemSchema.LastModifiedTime));

                    _logger.Trace($"[OMX] [EWS Service] EWS occurrence has been updated to: {exception.Event.ScheduleBegin}.");
                }
            }
            catch (Exception e)
            {
                _logger.Debug($"Failed to retrieve, or delete, or update occurence in EWS with start date: {exception.OriginalDate}.", e);
            }
        }

        /// <summary>
        /// Writes a saved Exchange exception onto the occurrence that starts exactly at
        /// exception.OriginalDate. A deletion removes that occurrence; a modification copies the
        /// saved appointment's mapped fields onto it. Failures are logged and not rethrown.
        /// </summary>
        private void CopyOriginalEWSExceptionsToEWS(ExchangeService exchangeService, FolderId calendarFolderToSync, EWSRecurrenceException exception, string ewsMasterAppointmentID)
        {
            try
            {
                Appointment ewsAppointment = GetEWSAppointmentOccurence(exchangeService, calendarFolderToSync, exception.OriginalDate, ewsMasterAppointmentID);
                ewsAppointment.Load(desiredPropertySet);

                if (exception.IsDeleted)
                {
                    _logger.Trace($"[OMX] [EWS Service] Deleting EWS appointment with start date: {ewsAppointment.Start} because the occurence was originally deleted in EWS.");
                    ewsAppointment.Delete(DeleteMode.HardDelete);
                }
                else
                {
                    _logger.Trace($"[OMX] [EWS Service] Modifying EWS occurrence with start date: {ewsAppointment.Start} because the occurence was originally modified in EWS.");
                    // An Appointment-to-Appointment map copies the earlier modified occurrence's
                    // fields, including any Start or End rebased by UpdateEWSExceptions, onto the
                    // occurrence at its new slot.
                    _mapper.Map<Appointment, Appointment>(exception.Appointment, ewsAppointment);
                    ewsAppointment.Update(ConflictResolutionMode.AlwaysOverwrite, SendInvitationsOrCancellationsMode.SendToNone);

                    _logger.Trace($"[OMX] [EWS Service] EWS occurrence has been updated to: {exception.Appointment.Start}.");
                }
            }
            catch (Exception e)
            {
                _logger.Debug("[OMX] [EWS Service] Failed to delete or update occurence in EWS.", e);
            }
        }

        /// <summary>
        /// Collects the expanded occurrences and exceptions of all series in the folder between
        /// startDate and endDate. It moves a calendar view forward in windows of at most about a
        /// year, and within a window restarts after the latest start found whenever Exchange
        /// reports more than the 1000 requested items. Masters and single appointments are filtered
        /// out of the result.
        /// </summary>
        private List<Appointment> GetEWSRecurringAppointmentsWithinRange(DateTime startDate, DateTime endDate, ExchangeService exchangeService,
                                                                         FolderId folderToSearch)
        {
            var loopEndDate = endDate;
            // Year subtraction compares calendar years only. Example: from December of year Y to
            // January of Y+2 counts as 2, although the span is about 13 months, and the first
            // window is then cut to one year.
            if (endDate.Year - startDate.Year >= 2)
            {
                //This if statement is needed because exchange only allows a calendar view up to two years. Therefore, in cases where the
                //the end.Year - start.Year = 2, then we need additional logic because end.Year can be startYear + 2, which means we are two years apart.
                loopEndDate = startDate.AddYears(1);
            }


            _logger.Trace($"[EWS Service] Getting EWS recurring appointment items with start date = {startDate} and end date = {endDate}.");

            var calendarToSearch = CalendarFolder.Bind(exchangeService, folderToSearch);

            // Asks for at most 1000 items per query; MoreAvailable below signals that a window
            // held more.
            var view = new CalendarView(startDate, loopEndDate, 1000);

            view.PropertySet = PropertySet.IdOnly;

            // Bodies are requested as plain text for every batch load in this method.
            var plainText = desiredPropertySet;
            plainText.RequestedBodyType = BodyType.Text;

            var conflicts = new List<Appointment>();
            try
            {

                // Runs while the current window ends on or before endDate; the first window ending
                // later stops the loop before it is queried.
                while (endDate >= view.EndDate)
                {
                    var find = calendarToSearch.FindAppointments(view);

                    if (find.Any())
                    {
                        exchangeService.LoadPropertiesForItems(find, plainText);

                        conflicts.AddRange(find.Items.Cast<Appointment>().Where(x => x.AppointmentType == AppointmentType.Occurrence ||
                                                                                     x.AppointmentType == AppointmentType.Exception).ToList());

                        // With more than 1000 items, the same window is queried again starting the
                        // day after the latest start found so far, until Exchange reports no more.
                        while (find.MoreAvailable)
                        {
                            view.StartDate = conflicts.OrderBy(x => x.Start).LastOrDefault().Start.Date.AddDays(1);

                            find = calendarToSearch.FindAppointments(view);
                            exchangeService.LoadPropertiesForItems(find, plainText);

                            conflicts.AddRange(find.Cast<Appointment>().Where(x => x.AppointmentType == AppointmentType.Occurrence ||
                                                                                     x.AppointmentType == AppointmentType.Exception).ToList());
                        }
                    }

                    // The next window starts the day after the latest occurrence found, or the day
                    // after the current window's end when no occurrence found so far lies in the
                    // current window.
                    view.StartDate = !conflicts.Any() || conflicts.Max(x => x.Start).Date < view.StartDate ? view.EndDate
                                                      : conflicts.OrderBy(x => x.Start).LastOrDefault().Start.Date;

                    // Example: if the latest occurrence found lies on day 300 of a window covering
                    // days 1 to 365, the next window starts on day 301. If no occurrence lay in
                    // the window, it starts the day after day 365.
                    view.StartDate = view.StartDate.AddDays(1);

                    // Once the new start falls in endDate's year and endDate lies past the current
                    // window end, the window is stretched to end exactly at endDate. Otherwise it
                    // spans one year from the new start.
                    if (endDate.Year - view.StartDate.Year == 0 && endDate > view.EndDate)
                        view.EndDate = endDate;
                    else
                        view.EndDate = view.StartDate.AddYears(1);
                }
            }
            catch (Exception e)
            {
                _logger.Debug("[EWS Service] Failed to get EWS recurring appointment items from Exchange. Logging Exception.", e);
                throw e;
            }

            return conflicts;
        }
        #endregion

        #region Generate New Task Instance
        /// <summary>
        /// Creates an unsaved task with zeroed work and progress, low importance, no reminder,
        /// not-started status and an empty subject. CreateNewEWSTask maps onto it and saves it.
        /// </summary>
        private Task CreateNewEWSTaskInstance(ExchangeService exchangeService)
        {
            Task newTask = null;
            try
            {
                newTask = new Task(exchangeService);
                newTask.ActualWork = 0;
                newTask.PercentComplete = 0;
                newTask.DueDate = nullDate;
                newTask.Importance = Importance.Low;
                newTask.IsReminderSet = false;
                newTask.StartDate = nullDate;
                newTask.TotalWork = 0;
                newTask.Status = TaskStatus.NotStarted;
                newTask.Subject = string.Empty;
                // An empty MessageBody is set so that a Body exists when Body.Text is assigned
                // after mapping, unless the mapping replaced it.
                newTask.Body = new MessageBody();
            }
            catch (Exception e)
            {
                _logger.Debug("[EWS Service] Failed to create new EWS task. Logging Exception.", e);
                throw e;
            }

            return newTask;
        }
        #endregion

        public void SetEWSTaskOTLinkID(ExchangeService exchangeService, string ewsUniqueID, string otLinkID)
        {
            try
            {
                Task ewsTask = Task.Bind(exchangeService, new ItemId(ewsUniqueID));
                ewsTask.SetExtendedProperty(extendedPropertyOTLinkID, otLinkID);
                // Only the link ID is changed, but AlwaysOverwrite still overrides any server-side
                // change made since the bind.
                ewsTask.Update(ConflictResolutionMode.AlwaysOverwrite);
            }
            catch (Exception e)
            {
                _logger.Debug("[EWS Service] Failed to set OT link ID. Logging Exception.", e);
                throw e;
            }
        }
    }
}
