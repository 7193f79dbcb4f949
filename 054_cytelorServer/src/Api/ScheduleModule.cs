using Common.Logging;
using Nancy;
using NodaTime;
using cytelor.ObjectMapping;
using cytelor.Server.Infrastructure;
using cytelor.Server.Messaging;
using cytelor.Server.Model;
using cytelor.Server.Network;
using System.Collections.Generic;
using System.Linq;

namespace cytelor.Server.Api
{
    /// <summary>
    /// Module for handling network schedule requests.
    /// </summary>
    public class ScheduleModule : NancyModule
    {
        /// <summary>
        /// Represents the Web server's instance of NancyUtility. It contains 
        /// useful methods that assist in creating and responding to Nancy HTTP 
        /// requests.
        /// </summary>
        private readonly INancyUtility util;

        /// <summary>
        /// Represents the Server's mapping service, which allows for 
        /// complex object mapping between models and data objects.
        /// </summary>
        private readonly IMappingService mapper;

        /// <summary>
        /// Represents a service for sending push notifications to client 
        /// devices.
        /// </summary>
        private readonly INotificationHandler notification;

        /// <summary>
        /// Represents a model handler for model validation and binding.
        /// </summary>
        private readonly IModelHandler model;

        /// <summary>
        /// Represents a service for accessing other Server nodes over the 
        /// network.
        /// </summary>
        private readonly INetworkService net;

        /// <summary>
        /// Represents a clock service for accessing accurate time values.
        /// </summary>
        private readonly IClock clock;

        /// <summary>
        /// Represents the Server's notification service for appointment changes.
        /// </summary>
        private readonly IAppointmentNotifications notify;

        /// <summary>
        /// Represents a logger connected to this class.
        /// </summary>
        private readonly ILog logger;

        /// <summary>
        /// Constructs an instance of ScheduleModule.
        /// </summary>
        public ScheduleModule(INancyUtility util,
                              IMappingService mapper,
                              INotificationHandler notification,
                              INetworkService net,
                              IClock clock,
                              IAppointmentNotifications notify,
                              ILoggerFactoryAdapter loggerFactory)
        {
            this.util = util;
            this.mapper = mapper;
            this.notification = notification;
            this.net = net;
            this.clock = clock;
            this.notify = notify;
            logger = loggerFactory.GetLogger(GetType());

            // The model handler is tied to this module instance, so it binds and validates against
            // this module's current request.
            model = util.GetModelHandler(this);

            // The start and end query values are Unix epoch seconds; Nancy converts the dynamic
            // values to the int parameters on the call.
            Get["/schedule"] = _ => GetScheduleEvents(Request.Query.start, Request.Query.end);
            Get["/schedule/{id:int}"] = c => GetScheduleEvent(c.id);
            Patch["/schedule/{id:int}"] = c => UpdateScheduleEvent(c.id);
            // Although "upcoming" is not an integer, this route is distinct only because the
            // {id:int} constraint rejects non-numeric segments.
            Get["/schedule/upcoming"] = _ => GetUpcomingScheduleEvents();
            Post["/schedule/{id:int}/checkin"] = c => ScheduleEventCheckIn(c.id);
        }

        /// <summary>
        /// Returns a collection of locally-running ScheduleResource events 
        /// that belong to the client. Returns a 403 status code if the 
        /// requesting client does not have access to these events.
        /// </summary>
        public object GetScheduleEvents(int startEpoch, int endEpoch)
        {
            using (IBusinessContext c = util.BeginWork(Context))
            {
                if (!c.IsAuthorizedClient) return HttpStatusCode.Forbidden;

                // The contact ids are materialized into a list so that Contains can be translated
                // into the database query.
                var contacts = c.Contacts.Select(x => x.ContactID).ToList();
                // Epoch 0 becomes 1970-01-01 00:00 UTC before conversion to local time, because
                // the stored schedule times are compared as local values.
                var start = (Instant.FromUnixTimeSeconds(startEpoch)).ToLocalTime();
                var end = Instant.FromUnixTimeSeconds(endEpoch).ToLocalTime();
                // The filter matches any overlap with the window: a start inside it, an end inside
                // it, or an event that spans the whole window. A null contact id becomes 0, which
                // only matches if a client contact has id 0.
                return c.Query.Apply(
                    c.Db.GetScheduleEvents(db => db.tblSchedules
                        .Where(x => contacts.Contains(x.fldScheduleContactID)
                                 && ((x.fldScheduleBegin >= start && x.fldScheduleBegin <= end)
                                 ||  (x.fldScheduleEnd >= start && x.fldScheduleEnd <= end)
                                 ||  (x.fldScheduleBegin < start && x.fldScheduleEnd > end))))
                        .Select(x => mapper.Map<ScheduleResource>(x)).AsQueryable());
            }
        }

        /// <summary>
        /// Returns a schedule event with the specified id, if it exists and 
        /// the client has access to it.
        /// </summary>
        public object GetScheduleEvent(int id)
        {
            using(IBusinessContext c = util.BeginWork(Context))
            {
                if (!c.IsAuthorizedClient) return HttpStatusCode.Forbidden;

                var contacts = c.Contacts.Select(x => x.ContactID).ToList();
                var schedule = c.Db.GetScheduleEvent(id);
                if (schedule == null) return HttpStatusCode.NotFound;
                // A missing event is reported as 404 before ownership is checked, so a client can
                // tell whether another client's id exists.
                if (!(contacts.Contains(schedule.ContactID))) return HttpStatusCode.Forbidden;
                // The single event is wrapped in a queryable, so the same query options apply as
                // for the list endpoint.
                return c.Query.Apply((IQueryable)new[] { mapper.Map<ScheduleResource>(schedule) }.AsQueryable(), true);
            }
        }

        /// <summary>
        /// Updates a schedule event's status, as specified by the client. 
        /// Schedule events can be confirmed or cancelled; other fields are 
        /// read-only.
        /// </summary>
        public object UpdateScheduleEvent(int id)
        {
            using (IBusinessContext c = util.BeginWork(Context))
            {
                if (!c.IsAuthorizedClient) return HttpStatusCode.Forbidden;

                var scheduleModel = model.Bind<ScheduleResource>();
                if (scheduleModel.IsValid)
                {
                    // The id in the body must match the route id, which prevents a body from
                    // redirecting the update to another event.
                    if (scheduleModel.Model.id != id) return HttpStatusCode.BadRequest;

                    var schedule = c.Db.GetScheduleEvent(id);
                    if (schedule == null) return HttpStatusCode.NotFound;

                    if (!(c.Contacts.Select(x => x.ContactID).Contains(schedule.ContactID)))
                        return HttpStatusCode.Forbidden;

                    bool cancel = false;
                    bool confirm = false;

                    // Only true values are applied, so a request can set cancelled or confirmed
                    // but never clear them; false fields leave the stored value unchanged.
                    if (scheduleModel.Model.cancelled)
                    {
                        schedule.Cancelled = scheduleModel.Model.cancelled;
                        cancel = true;
                    }
                    if (scheduleModel.Model.confirmed)
                    {
                        schedule.Confirmed = scheduleModel.Model.confirmed;
                        confirm = true;
                    }

                    // Changes are saved before other nodes are told to refresh, so they reload the
                    // committed state.
                    c.Db.SaveChanges();

                    // The refresh runs even when neither flag was set in the request.
                    net.Global.RefreshSchedule(schedule.ScheduleID);

                    // Notifications are sent only after the save, and only for flags set in this
                    // request; setting both sends both.
                    if (cancel)
                    {
                        notify.AppointmentCancelled(schedule);
                    }
                    if (confirm)
                    {
                        notify.RequestConfirmed(schedule);
                    }

                    return HttpStatusCode.NoContent;
                }
                else
                {
                    return model.BadRequest<ScheduleResource>(scheduleModel);
                }
            }
        }

        /// <summary>
        /// Gets a list of the schedule events within an hour of the current 
        /// time. Only available to employees.
        /// </summary>
        public object GetUpcomingScheduleEvents()
        {
            using (IBusinessContext c = util.BeginWork(Context))
            {
                // This endpoint is for staff: any request without an employee on the context gets
                // 403, whatever client rights it has.
                if (c.Employee == null) return HttpStatusCode.Forbidden;

                var currentTime = clock.GetCurrentInstant();
                // The window runs from one hour before to one hour after now; at 10:30 that is
                // 09:30 to 11:30 local time.
                var lowerLimit = (currentTime - Duration.FromHours(1)).ToLocalTime();
                var upperLimit = (currentTime + Duration.FromHours(1)).ToLocalTime();
                // An event with no end time matches whenever it begins at or after the lower
                // limit, with no upper bound. Cancelled events are always excluded.
                var events = c.Db.GetScheduleEvents(db => db.tblSchedules
                                 .Where(x => (((!x.fldScheduleEnd.HasValue && x.fldScheduleBegin >= lowerLimit)
                                          || (x.fldScheduleEnd.HasValue
                                              && ((x.fldScheduleBegin >= lowerLimit && x.fldScheduleBegin <= upperLimit)
                                                 || (x.fldScheduleEnd >= lowerLimit && x.fldScheduleEnd <= upperLimit)
                                                 || (x.fldScheduleBegin <= lowerLimit && x.fldScheduleEnd >= upperLimit))))
                                          && !x.fldScheduleCancelled)));
                return c.Query.Apply(events.Select(x => mapper.Map<ScheduleResource>(x)).AsQueryable());
            }
        }

        /// <summary>
        /// Checks-in to the schedule event with the specified id. Updates 
        /// the event with an arrived status and an arrival time, then 
        /// notifies listeners that the client has checked in.
        /// </summary>
        public object ScheduleEventCheckIn(int id)
        {
            // The body is read before the work context begins. The parsed values are not used in
            // this method.
            var otherOfficeInfo = Request.Body.ReadAsJson<Dictionary<string, string>>();

            using (IBusinessContext c = util.BeginWork(Context))
            {
                var scheduleEvent = c.Db.GetScheduleEvent(id);
                if (scheduleEvent == null) return HttpStatusCode.NotFound;

                // A check-in that is repeated returns 204 without saving or notifying again, so
                // retries do not alert staff twice.
                if (scheduleEvent.Arrival) return HttpStatusCode.NoContent;

                var client = c.Db.GetContact(scheduleEvent.ContactID);
                if (client == null) return HttpStatusCode.NotFound;

                // Unlike the other client endpoints, access is checked per contact rather than
                // through IsAuthorizedClient, and only after the event and contact were found.
                if (c.HasAccessToContact(scheduleEvent.ContactID))
                {
                    scheduleEvent.Arrival = true;
                    // The arrival time is stored as local time, matching how the schedule queries
                    // compare times.
                    scheduleEvent.ArrivalTime = clock.GetCurrentInstant().ToLocalTime();

                    c.Db.SaveChanges();

                    net.Global.RefreshSchedule(scheduleEvent.ScheduleID);

                    var info = new NotificationInfo();
                    info.aimiTitle = "Client Check-In";
                    info.aimiMessage = $"{client.CompanyName} has checked in.";
                    info.aimiUrl = "";

                    // The notification carries the event id; staff get an alert with the client's
                    // company name.
                    notification.Push("Portal.ClientCheckIn", info, id);
                    return HttpStatusCode.NoContent;
                }

                return HttpStatusCode.Forbidden;
            }
        }
    }
}
