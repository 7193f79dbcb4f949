/*
 * Applies portal schedule-request events from a Service Bus queue to local schedule records. The
 * message label picks a handler. For most labels the body's id is used to fetch the current
 * request from the portal over HTTP, which is then mapped to a ScheduleRequestObject. The deleted
 * label works from the message body alone. Each handler opens its own unit of work, changes the
 * schedule row, saves, then asks the network service to refresh that schedule and, depending on
 * the request's origin, raises an appointment notification.
 */
using Common.Logging;
using Newtonsoft.Json.Linq;
using PortalService.ServiceModel;
using System;
using System.Linq;
using NodaTime;
using cytelor.Http;
using cytelor.Server.Network;
using cytelor.ObjectMapping;
using cytelor.Data;
using cytelor.Business;

namespace cytelor.Server.Messaging
{
    public class ScheduleRequestQueueHandler : IBrokeredMessageHandler
    {
        private readonly IHttpClient http;
        private readonly IAppointmentNotifications notify;
        private readonly IDbService db;
        private readonly INetworkService net;
        private readonly IMappingService mapper;
        private readonly IDbCache cache;
        private readonly ILog logger;
        private readonly IContactHandler contactHandler;

        public ScheduleRequestQueueHandler(IHttpClient http, IAppointmentNotifications notify, IDbService db, INetworkService net, IMappingService mapper, IDbCache cache, ILoggerFactoryAdapter loggerFactory, IContactHandler contactHandler)
        {
            this.http = http;
            this.notify = notify;
            this.db = db;
            this.net = net;
            this.mapper = mapper;
            this.cache = cache;
            this.logger = loggerFactory.GetLogger(GetType());
            this.contactHandler = contactHandler;
        }

        /// <summary>
        /// Unknown labels return false without completing the message. If a handler throws,
        /// Complete is skipped too, so the message is settled only after a handler returns
        /// normally.
        /// </summary>
        public bool Handle(BrokeredWrapper wrapper)
        {            
            switch (wrapper.Message.Label)
            {
                case "/schedule_request/created":
                    OnCreated(Load(wrapper));
                    break;

                case "/schedule_request/confirmed":
                    OnConfirmed(Load(wrapper));
                    break;

                case "/schedule_request/cancelled":
                    OnCancelled(Load(wrapper));
                    break;

                case "/schedule_request/deleted":
                    OnDeleted(wrapper);
                    break;

                case "/schedule_request/updated":
                    OnUpdated(Load(wrapper));
                    break;

                default:
                    return false;
            }

            wrapper.Message.Complete();
            return true;
        }

        /// <summary>
        /// Only the id field of the body is used. The handlers then work with the request as the
        /// portal returns it, not with the message contents.
        /// </summary>
        private ScheduleRequestObject Load(BrokeredWrapper wrapper)
        {
            dynamic json = JObject.Parse(wrapper.Body);
            return mapper.Map<ScheduleRequestObject>(http.Get(new GetScheduleRequestRequest { id = json.id }));
        }

        private void WarnScheduleMissing(ScheduleRequestObject request, string action)
        {
            logger.Warn($"Schedule request [ID={request.Id}] was {action}, but no matching schedule item was found with the ID '{request.ScheduleID}'.");
        }

        /// <summary>
        /// Creates a schedule event only for a request not yet linked to a schedule; a request that
        /// already has a ScheduleID is ignored.
        /// </summary>
        private void OnCreated(ScheduleRequestObject request)
        {
            if (!request.ScheduleID.HasValue)
            {
                using (var work = db.BeginWork())
                {
                    var contacts = contactHandler.FindContacts(work, request.UserID);
                    // The request's own contact is used when it belongs to the user, otherwise the
                    // user's first contact. E.g. contacts [5,8] with ContactID 8 gives 8, with
                    // ContactID 3 gives 5, and no contacts gives 0.
                    var contactID = contacts.Select(x => x.ContactID).Where(x => x == request.ContactID).FirstOrDefault();

                    if (contactID == 0 && contacts.Any())
                        contactID = contacts.First().ContactID;

                    var companyId = contacts.Where(x => x.ContactID == contactID).Select(x => x.CompanyID).FirstOrDefault();

                    // With no usable contact, a warning is logged and nothing is created, but
                    // Handle still completes the message.
                    if (contactID == 0)
                    {
                        logger.Warn($"Schedule request [ID={request.Id}] created with an invalid contact [ID={request.ContactID}]. No contacts could be found matching UserID '{request.UserID}'.");

                        return;
                    }

                    var myCompany = work.GetMyCompany(companyId);

                    var scheduleEvent = work.CreateScheduleEvent();
                    scheduleEvent.ContactID = contactID;
                    scheduleEvent.EmployeeID = request.EmployeeID;
                    // Start is converted to local time, and the end is start plus the requested
                    // duration, e.g. 09:00 plus 45 minutes gives 09:45.
                    scheduleEvent.ScheduleBegin = request.Start.ToLocalTime();
                    scheduleEvent.ScheduleEnd = scheduleEvent.ScheduleBegin + request.Duration.ToTimeSpan();
                    scheduleEvent.DisplayAs = request.Subject;
                    scheduleEvent.PortalRequestID = request.Id;
                    scheduleEvent.PortalRequestOrigin = request.Origin;
                    // Reminder settings are copied from the company record of the chosen contact.
                    scheduleEvent.ReminderOn = myCompany.MyCompany1.ScheduleReminderOn;
                    scheduleEvent.ReminderValue = myCompany.MyCompany1.ScheduleReminderValue;
                    scheduleEvent.ReminderUnit = myCompany.MyCompany1.ScheduleReminderUnit;
                    scheduleEvent.Priority = 3;
                    // Uses the schedule-request default event type for the employee's company,
                    // falling back to the general schedule default when that is 0.
                    scheduleEvent.ScheduleTypeID = cache.GetScheduleRequestDefaultEventTypeID(cache.GetEmployeeCompanyID(request.EmployeeID));
                    if (scheduleEvent.ScheduleTypeID == 0) { scheduleEvent.ScheduleTypeID = cache.GetScheduleDefaultEventTypeID(cache.GetEmployeeCompanyID(request.EmployeeID)); }

                    // Saving first means the ScheduleID sent to the portal below is the ID of the
                    // stored row.
                    work.SaveChanges();

                    // If the portal cannot be told the schedule ID, the new row is deleted and the
                    // exception is rethrown, so Handle does not complete the message.
                    try
                    {
                        http.Patch(new UpdateScheduleRequestRequest { id = request.Id, schedule_id = scheduleEvent.ScheduleID });
                    }
                    catch (Exception ex)
                    {
                        logger.Error(ex);
                        work.Delete(scheduleEvent);
                        work.SaveChanges();
                        throw;
                    }

                    net.Global.RefreshSchedule(scheduleEvent.ScheduleID);

                    // Only requests with Origin 2 raise a created notification.
                    if (request.Origin == 2)
                        notify.RequestCreated(scheduleEvent);
                }
            }
        }

        private void OnConfirmed(ScheduleRequestObject request)
        {
            using (var work = db.BeginWork())
            {
                // A missing ScheduleID becomes 0 for the lookup. When no event is found, a warning
                // is logged and the message is still completed.
                var scheduleEvent = work.GetScheduleEvent(request.ScheduleID ?? 0);
                if (scheduleEvent == null)
                {
                    WarnScheduleMissing(request, "confirmed");

                    return;
                }

                scheduleEvent.Confirmed = true;
                work.SaveChanges();

                net.Global.RefreshSchedule(scheduleEvent.ScheduleID);

                // The confirmed notification is raised only for Origin 1, unlike the created and
                // updated handlers, which check Origin 2.
                if (request.Origin == 1)
                    notify.RequestConfirmed(scheduleEvent);
            }
        }

        private void OnCancelled(ScheduleRequestObject request)
        {
            using (var work = db.BeginWork())
            {
                var scheduleEvent = work.GetScheduleEvent(request.ScheduleID ?? 0);
                // Unlike confirm and update, a missing schedule is skipped with no warning.
                if (scheduleEvent == null)
                    return;

                scheduleEvent.Cancelled = true;
                work.SaveChanges();

                net.Global.RefreshSchedule(scheduleEvent.ScheduleID);

                notify.AppointmentCancelled(scheduleEvent);
            }
        }

        /// <summary>
        /// Reads id and origin straight from the body and finds the schedule by its PortalRequestID
        /// rather than by a schedule ID.
        /// </summary>
        private void OnDeleted(BrokeredWrapper wrapper)
        {
            dynamic json = JObject.Parse(wrapper.Body);
            int requestID = json.id;

            using (var work = db.BeginWork())
            {
                var scheduleEvent = work.GetScheduleEvents(d => d.tblSchedules.Where(x => x.PortalRequestID == requestID)).FirstOrDefault();
                if (scheduleEvent == null)
                    return;

                var wasCancelled = false;
                // The ID is kept before the branch so the refresh can use it even when the row is
                // deleted.
                var scheduleId = scheduleEvent.ScheduleID;

                // An unconfirmed and unrejected event from an Origin 2 request is deleted
                // outright; a null Rejected counts as not rejected. Any other event is kept,
                // marked cancelled and unlinked by setting PortalRequestID to 0.
                if (json.origin == 2 && !scheduleEvent.Confirmed && !(scheduleEvent.Rejected ?? false))
                {
                    work.Delete(scheduleEvent);
                }
                else
                {
                    scheduleEvent.Cancelled = true;
                    scheduleEvent.PortalRequestID = 0;
                    wasCancelled = true;
                }

                work.SaveChanges();
                net.Global.RefreshSchedule(scheduleId);

                // Only a kept, cancelled event produces a cancellation notice; a deleted one does
                // not.
                if (wasCancelled)
                    notify.AppointmentCancelled(scheduleEvent);
            }
        }

        /// <summary>
        /// Overwrites times, origin, the cancelled, rejected and confirmed flags, and the subject
        /// from the portal's request. If the schedule is missing, a warning is logged.
        /// </summary>
        private void OnUpdated(ScheduleRequestObject request)
        {
            using (var work = db.BeginWork())
            {
                var scheduleEvent = work.GetScheduleEvent(request.ScheduleID ?? 0);
                if (scheduleEvent == null)
                {
                    WarnScheduleMissing(request, "updated");

                    return;
                }

                scheduleEvent.ScheduleBegin = request.Start.ToLocalTime();
                scheduleEvent.ScheduleEnd = scheduleEvent.ScheduleBegin + request.Duration.ToTimeSpan();
                scheduleEvent.PortalRequestOrigin = request.Origin;
                scheduleEvent.Cancelled = request.Cancelled;
                scheduleEvent.Rejected = request.Rejected;
                scheduleEvent.Confirmed = request.Confirmed;
                scheduleEvent.DisplayAs = request.Subject;
                work.SaveChanges();

                net.Global.RefreshSchedule(scheduleEvent.ScheduleID);

                // Only Origin 2 requests raise an updated notification.
                if (request.Origin == 2)
                    notify.RequestUpdated(scheduleEvent);
            }
        }
    }
}
