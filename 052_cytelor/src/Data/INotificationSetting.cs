using PropertyName = System.String;

namespace cytelor.Data
{
    /// <summary>
    /// A notification settings object.
    /// </summary>
    public interface INotificationSetting
    {
        /// <summary>
        /// Read-only record key; NotificationID names the notification kind.
        /// </summary>
        int ID { get; }

        /// <summary>
        /// This is the string that GetNotificationSettings(type) filters on.
        /// </summary>
        string NotificationID { get; set; }

        /// <summary>
        /// For delivery of future notifications (i.e., schedule reminders).
        /// Also used for filtering.
        /// </summary>
        int EmployeeID { get; set; }

        /// <summary>
        /// Gets or sets a value that controls Aimi delivery of notifications.
        /// </summary>
        bool IsAimiEnabled { get; set; }

        /// <summary>
        /// Gets or Sets a value that controls email delivery of notifications.
        /// </summary>
        bool IsEmailEnabled { get; set; }
        /// <summary>
        /// Kept apart from the delivery flags because persistence is set independently of email and
        /// Aimi delivery.
        /// </summary>
        bool IsPersistent { get; set; }
    }
}
