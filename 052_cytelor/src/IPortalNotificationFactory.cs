/*
 * Builds a notification from an unread message or a new portal file.
 */
using cytelor.Business;

namespace cytelor
{
    public interface IPortalNotificationFactory
    {
        IPortalNotification Create(UnreadPortalMessage upm);
        IPortalNotification Create(NewPortalFile npf);
    }
}
