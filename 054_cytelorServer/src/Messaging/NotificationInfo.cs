/*
 * Carries the aimi popup URL, title and message, plus an email template that may be null.
 */
using LinqLayer;

namespace cytelor.Server.Messaging
{
    public class NotificationInfo
    {
        public string aimiUrl;
        public string aimiTitle;
        public string aimiMessage;
        public ITemplate template;
    }
}
