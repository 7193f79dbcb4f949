/*
 * Looks up employee ids, and then their emails, for a notification type.
 */
namespace cytelor
{
    public interface IPortalNotificationSettings
    {
        int[] GetEmployeeIDs(string notificationiType);
        string[] GetEmployeeEmails(string notificationType, int[] employeeIDs);
    }
}
