/*
 * Turns schedule events into pushed notifications. Each of the four public methods passes its
 * event type string both to the push call and to GetNotification. GetNotification opens a database
 * unit of work, builds the email template for that schedule plus a short title and message, and
 * returns them together. The same string selects both the email template type and the wording, so
 * a public method and its switch case must use identical strings. The schedule id goes along as
 * the push key.
 */
using cytelor.Data;

namespace cytelor.Server.Messaging
{
    public class AppointmentNotifications : IAppointmentNotifications
    {
        /// <summary>
        /// Receives each finished notification through Push, together with its type string and
        /// schedule id.
        /// </summary>
        private readonly INotificationHandler notification;
        /// <summary>
        /// Source of the unit-of-work contexts that GetNotification opens for template lookups.
        /// </summary>
        private readonly IDbService db;

        public AppointmentNotifications(INotificationHandler notification, IDbService db)
        {
            this.notification = notification;
            this.db = db;
        }

        public void AppointmentCancelled(ISchedule schedule)
        {
            // The type string appears twice on purpose: once as the push type and once to pick the
            // matching case in GetNotification.
            notification.Push("Portal.AppointmentCancelled", GetNotification("Portal.AppointmentCancelled", schedule), schedule.ScheduleID);
        }

        public void RequestConfirmed(ISchedule schedule)
        {
            notification.Push("Portal.ScheduleRequestConfirmed", GetNotification("Portal.ScheduleRequestConfirmed", schedule), schedule.ScheduleID);
        }

        public void RequestCreated(ISchedule schedule)
        {
            notification.Push("Portal.ScheduleRequestCreated", GetNotification("Portal.ScheduleRequestCreated", schedule), schedule.ScheduleID);
        }

        public void RequestUpdated(ISchedule schedule)
        {
            notification.Push("Portal.ScheduleRequestUpdated", GetNotification("Portal.ScheduleRequestUpdated", schedule), schedule.ScheduleID);
        }

        /// <summary>
        /// Builds the title, message and email template for one event type. An unknown type falls
        /// to the default case and returns null, which the four public methods never cause, since
        /// each passes a string that has a case.
        /// </summary>
        private NotificationInfo GetNotification(string type, ISchedule schedule)
        {
            // The context stays open until a case returns, so GetEmailTemplate runs against the
            // same unit of work that loaded the email data.
            using (IDbContext ctx = db.BeginWork())
            {
                // Every template receives the schedule's contact id under contact_id, whatever the
                // event type.
                LinqLayer.TemplateData data = new LinqLayer.TemplateData()
                {
                    {"contact_id", schedule.ContactID}
                };
                switch (type)
                {
                    case "Portal.AppointmentCancelled":
                        // The email data is looked up by the schedule id under the reference name
                        // schedule_id, with the template type that matches the event.
                        var email = ctx.GetEmailData(schedule.ScheduleID, "schedule_id", LinqLayer.TemplateTypes.AppointmentCancelledNotification, data);
                        // The time shown comes from ScheduleBegin, so the text
                        // pairs the start date with the start time.
                        string msg = string.Format("The appointment '{0}' at {1} {2} has been cancelled.",
                            schedule.DisplayAs, schedule.ScheduleBegin.ToShortDateString(), schedule.ScheduleBegin.ToShortTimeString());
                        // The URL stays empty in every case; only the title, message and template
                        // differ between events.
                        return new NotificationInfo()
                        {
                            aimiTitle = "Appointment Canceled",
                            aimiMessage = msg,
                            aimiUrl = "",
                            template = ctx.GetEmailTemplate(email)
                        };
                    case "Portal.ScheduleRequestConfirmed":
                        email = ctx.GetEmailData(schedule.ScheduleID, "schedule_id", LinqLayer.TemplateTypes.ClientConfirmedScheduleRequestNotification, data);
                        msg = string.Format("The client has confirmed the meeting request '{0}', {1} {2}.",
                            schedule.DisplayAs, schedule.ScheduleBegin.ToShortDateString(), schedule.ScheduleBegin.ToShortTimeString());
                        return new NotificationInfo()
                        {
                            aimiTitle = "Appointment Request Confirmed",
                            aimiMessage = msg,
                            aimiUrl = "",
                            template = ctx.GetEmailTemplate(email)
                        };
                    case "Portal.ScheduleRequestCreated":
                        email = ctx.GetEmailData(schedule.ScheduleID, "schedule_id", LinqLayer.TemplateTypes.ClientCreatedScheduleRequestNotification, data);
                        // Only the created case reads the contact, because its message names the
                        // requesting company rather than saying "the client".
                        var contact = ctx.GetContact(schedule.ContactID);
                        msg = string.Format("{0} has requested a new appointment '{1}' at {2} {3}.",
                            contact.CompanyName, schedule.DisplayAs, schedule.ScheduleBegin.ToShortDateString(), schedule.ScheduleBegin.ToShortTimeString());
                        return new NotificationInfo()
                        {
                            aimiTitle = "New Appointment Request",
                            aimiMessage = msg,
                            aimiUrl = "",
                            template = ctx.GetEmailTemplate(email)
                        };
                    case "Portal.ScheduleRequestUpdated":
                        email = ctx.GetEmailData(schedule.ScheduleID, "schedule_id", LinqLayer.TemplateTypes.ClientUpdatedScheduleRequestNotification, data);
                        msg = string.Format("The client has updated the meeting request '{0}', {1} {2}.",
                            schedule.DisplayAs, schedule.ScheduleBegin.ToShortDateString(), schedule.ScheduleBegin.ToShortTimeString());
                        return new NotificationInfo()
                        {
                            aimiTitle = "Appointment Request Updated",
                            aimiMessage = msg,
                            aimiUrl = "",
                            template = ctx.GetEmailTemplate(email)
                        };
                    default:
                        return null;
                }
            }
        }
    }
}
