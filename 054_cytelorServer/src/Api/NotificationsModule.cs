using Nancy;
using Nancy.ModelBinding;
using cytelor.Server.Infrastructure;
using cytelor.Server.Messaging;
using cytelor.Server.Model;

namespace cytelor.Server.Api
{
    /// <summary>
    /// Module that handles HTTP requests related to sending notifications 
    /// over the network.
    /// </summary>
    public class NotificationsModule : NancyModule
    {
        /// <summary>
        /// Represents a service to push notifications to other Server nodes.
        /// </summary>
        private readonly INotificationHandler notification;

        /// <summary>
        /// Represents the Server's NancyUtility instance.
        /// </summary>
        private readonly INancyUtility util;

        /// <summary>
        /// Constructs an instance of NotificationsModule.
        /// </summary>
        public NotificationsModule(INotificationHandler notification, INancyUtility util)
        {
            this.notification = notification;
            this.util = util;

            Post["/notifications"] = _ => PostNotification();
        }

        /// <summary>
        /// Handles a Post request for a notification. Such requests are 
        /// currently rejected with a 400 status code.
        /// </summary>
        public object PostNotification()
        {
            using (IBusinessContext c = util.BeginWork(Context))
            {
                // The body is bound before the caller's role is checked, so binding errors can
                // arise for any caller.
                var badgeChange = this.Bind<NotificationResource>();

                // Every branch returns 400: staff, clients and unauthorized callers all get the
                // same status. The type read for staff is not used.
                if (c.IsAuthorizedStaff)
                {
                    var type = badgeChange.type;
                    return HttpStatusCode.BadRequest;
                }
                else if (c.IsAuthorizedClient)
                {
                    return HttpStatusCode.BadRequest;
                }
                else
                {
                    return HttpStatusCode.BadRequest;
                }
            }
        }
    }
}
