/*
 * Lists the kinds of portal notification: unread message and new file.
 */
namespace cytelor
{
    public enum PortalNotificationType
    {
        UnreadMessageNotification,
        NewFileNotification
    }
}
