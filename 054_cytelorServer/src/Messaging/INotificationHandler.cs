namespace cytelor.Server.Messaging
{
    /// <summary>
    /// Pushes a notification of a portal event to the staff.
    /// </summary>
    public interface INotificationHandler
    {
        void Push(string type, NotificationInfo notification, int eventid);
    }
}
