/*
 * Wraps an unread message or a new file as a notification, with its type, content and receiving
 * employee.
 */
using cytelor.Business;

namespace cytelor
{
    public interface IPortalNotification
    {
        object RawObject { get; }
        PortalNotificationType NotificationType { get; }
        int Id { get; }
        bool CanSend { get; }
        bool IsPersistent { get; }
        void Set(UnreadPortalMessage upm);
        void Set(NewPortalFile npf);
        object GetNotificationContent();
        int GetReceivingEmployeeID();
    }
}
