/*
 * Builds popup notifications for portal events, holding either an unread message or a new file,
 * chosen by the last Set call. CanSend resolves the receiving employee, reads that employee's
 * notification setting from the database and records IsPersistent. GetNotificationContent then
 * builds an anonymous object with a link, a title and the message text. Resolving the receiver can
 * swap the sender and recipient IDs on the held object, which changes the poster name used in
 * titles. Two static caches, each guarded by its own lock and shared by all instances, map portal
 * user IDs to display names and to employee IDs.
 */
using LinqLayer;
using cytelor.Data;
using cytelor.Http;
using PortalService.ServiceModel;
using System;
using System.Collections.Generic;
using System.Linq;

namespace cytelor
{
    public class PortalNotification : IPortalNotification
    {
        /// <summary>
        /// Only the field that matches NotificationType is read; Set leaves the other one in place.
        /// </summary>
        private UnreadPortalMessage upm;
        private NewPortalFile npf;
        private readonly IDbService db;

        /// <summary>
        /// This is the base for every link below, and the format strings add a path ending in a {0}
        /// slot for the referenced ID.
        /// </summary>
        private static string otpURL = "https://www.portal.example/";
        private static string otpFileURL = string.Concat(otpURL, "files/view/{0}");
        private static string otpInvoiceURL = string.Concat(otpURL, "invoices/view/{0}");
        private static string otpPaymentURL = string.Concat(otpURL, "payments/view/{0}");
        private static string otpScheduleURL = string.Concat(otpURL, "schedule/");
        private static readonly object userNameListSyncRoot = new object();
        /// <summary>
        /// Only names that were found are added, so an unknown ID is looked up again on every call.
        /// </summary>
        private static Dictionary<int, string> userNameList = new Dictionary<int, string>();
        private static readonly object employeeIDListSyncRoot = new object();
        /// <summary>
        /// Maps portal user IDs to employee IDs and, like the name cache, holds only IDs that were
        /// found.
        /// </summary>
        private static Dictionary<int, int> employeeIDList = new Dictionary<int, int>();

        public PortalNotification(IDbService db)
        {
            this.db = db;
        }

        public PortalNotificationType NotificationType { get; private set; }

        /// <summary>
        /// Gives the ID of the held message or file, or 0 for any other notification type.
        /// </summary>
        public int Id
        {
            get
            {
                switch (NotificationType)
                {
                    case PortalNotificationType.UnreadMessageNotification:
                        return upm.id;
                    case PortalNotificationType.NewFileNotification:
                        return npf.id;
                    default:
                        return 0;
                }
            }
        }

        /// <summary>
        /// Only CanSend sets this, and only when a setting is found, so otherwise it keeps its
        /// default or earlier value.
        /// </summary>
        public bool IsPersistent { get; private set; }

        /// <summary>
        /// Resolves the receiver first, then finds that employee's setting for the matching type
        /// and returns its IsAimiEnabled flag. Call it before GetNotificationContent, because that
        /// method reads IsPersistent and the possibly swapped IDs that this call leaves behind.
        /// </summary>
        public bool CanSend
        {
            get
            {
                int recvID = GetReceivingEmployeeID();
                // Both the -1 not-found value and 0 end here with false, without opening a
                // database unit of work.
                if (0 < recvID)
                {
                    using (var conn = db.BeginWork())
                    {
                        // Notification types other than these two query with an empty type string.
                        string notificationType = "";
                        if (NotificationType == PortalNotificationType.NewFileNotification)
                            notificationType = "Portal.NewFile";
                        if (NotificationType == PortalNotificationType.UnreadMessageNotification)
                            notificationType = "Portal.UnreadMessage";
                        var settings = conn.GetNotificationSettings(notificationType);
                        // If the employee has more than one setting, the first one returned wins.
                        var setting = settings.Where(x => x.EmployeeID == recvID).FirstOrDefault();
                        if (setting != null)
                        {
                            IsPersistent = setting.IsPersistent;
                            return setting.IsAimiEnabled;
                        }
                        return false; // If employee doesn't have a setting established then notifications should default to not being sent.
                    }
                }
                else
                    return false;
            }
        }

        /// <summary>
        /// Exposes the held message or file as object, or null for any other type.
        /// </summary>
        public object RawObject
        {
            get
            {
                switch (NotificationType)
                {
                    case PortalNotificationType.UnreadMessageNotification:
                        return upm;
                    case PortalNotificationType.NewFileNotification:
                        return npf;
                    default:
                        return null;
                }
            }
        }

        /// <summary>
        /// Set also sets the type, so the last Set call decides which object the notification
        /// describes.
        /// </summary>
        public void Set(UnreadPortalMessage upm)
        {
            this.upm = upm;
            NotificationType = PortalNotificationType.UnreadMessageNotification;
        }

        public void Set(NewPortalFile npf)
        {
            this.npf = npf;
            NotificationType = PortalNotificationType.NewFileNotification;
        }

        public object GetNotificationContent()
        {
            // An unread-message popup persists only when the receiver's setting says so, while a
            // new-file popup always persists.
            if (NotificationType == PortalNotificationType.UnreadMessageNotification)
            {
                var link = GetObjectUrl();
                return new
                {
                    func = "ShowPopup",
                    link = GetObjectUrl(),
                    title = GetNotificationTitle(),
                    message = upm.message,
                    persist = IsPersistent
                };
            }
            if (NotificationType == PortalNotificationType.NewFileNotification)
                return new
                {
                    func = "ShowPopup",
                    link = GetObjectUrl(),
                    title = GetNotificationTitle(),
                    message = npf.name,
                    persist = true
                };
            // Reached for any notification type that has no branch above.
            throw new InvalidOperationException(string.Format("The type {0} doesn't exist, or has yet to be implemented.", NotificationType));
        }

        private string GetObjectUrl()
        {
            var url = otpURL;
            switch (NotificationType)
            {
                case PortalNotificationType.UnreadMessageNotification:
                    switch (upm.reference_object)
                    {
                        case "file":
                            url = string.Format(otpFileURL, upm.reference_id);
                            break;
                        case "invoice":
                            url = string.Format(otpInvoiceURL, upm.reference_id);
                            break;
                        case "payment":
                            url = string.Format(otpPaymentURL, upm.reference_id);
                            break;
                    }
                    break;
                case PortalNotificationType.NewFileNotification:
                    url = string.Format(otpFileURL, npf.id);
                    break;
            }

            return url;
        }

        /// <summary>
        /// Combines a label chosen from the message's reference_object with the poster's name. For
        /// example, "invoice" gives "New Invoice Message from " followed by the name, or by
        /// "(Unspecified)" when no name is found. An unlisted reference_object leaves the title
        /// empty, and new files use the upload wording instead.
        /// </summary>
        private string GetNotificationTitle()
        {
            var title = "";
            var defFormat = "{0} from {1}";
            var newFileFormat = "New File Uploaded by {0}";
            switch (NotificationType)
            {
                case PortalNotificationType.UnreadMessageNotification:
                    switch (upm.reference_object)
                    {
                        case "file":
                            title = string.Format(defFormat, "New File Message", GetPosterUserName());
                            break;
                        case "project":
                            title = string.Format(defFormat, "New Project Message", GetPosterUserName());
                            break;
                        case "invoice":
                            title = string.Format(defFormat, "New Invoice Message", GetPosterUserName());
                            break;
                        case "payment":
                            title = string.Format(defFormat, "New Payment Message", GetPosterUserName());
                            break;
                        case "user":
                            title = string.Format(defFormat, "New Message", GetPosterUserName());
                            break;
                        case "broadcast":
                            title = string.Format(defFormat, "New Broadcast", GetPosterUserName());
                            break;
                        case "schedule-request":
                            title = string.Format(defFormat, "New Schedule Request Message", GetPosterUserName());
                            break;
                        case "message":
                            title = string.Format(defFormat, "New Message", GetPosterUserName());
                            break;
                    }
                    break;
                case PortalNotificationType.NewFileNotification:
                    title = string.Format(newFileFormat, GetPosterUserName());
                    break;
            }

            return title;
        }


        /// <summary>
        /// Resolves a portal user ID to a display name by checking the cache, then contacts linked
        /// by PortalUserID, then current employees by PortalID. A contact yields its CompanyName
        /// and an employee yields its FullName. If neither is found, "(Unspecified)" is returned
        /// and nothing is cached.
        /// </summary>
        private string GetUserName(int id)
        {
            string value = "(Unspecified)";
            bool userNameExists = false;
            lock (userNameListSyncRoot)
            {
                userNameExists = userNameList.ContainsKey(id);
                if (userNameExists)
                    value = userNameList[id];
            }

            // The database lookup runs outside the lock so other threads are not blocked on it,
            // which means two threads may fetch the same ID at once.
            if (!userNameExists)
            {
                using (var conn = db.BeginWork())
                {
                    var contacts = conn.GetContacts((d) =>
                    {
                        var contact =
                            from x in d.tblContacts
                            join y in d.ContactInformations on x.fldContactID equals y.ContactID
                            where y.PortalUserID == id
                            select x;
                        return contact;
                    });
                    var contact = contacts.FirstOrDefault();
                    if (contact == null)
                    {
                        //If not part of a contact, then we try by employee name
                        var employee = conn.GetCurrentEmployees().Where(x => x.PortalID == id).FirstOrDefault();
                        if (employee != null)
                        {
                            value = employee.FullName;
                            userNameExists = true;
                        }
                    }
                    else
                    {
                        value = contact.CompanyName;
                        userNameExists = true;
                    }
                }

                lock (userNameListSyncRoot)
                {
                    // The cache is checked again because another thread may have added the ID
                    // during this query, and Add would throw on a duplicate key.
                    if (userNameExists && !userNameList.ContainsKey(id))
                        userNameList.Add(id, value);
                }
            }

            return value;
        }


        /// <summary>
        /// Maps a portal user ID to an employee ID through the cache or the current employee list,
        /// and returns -1 when no employee has that PortalID; -1 is not cached.
        /// </summary>
        private int GetEmployeeID(int id)
        {
            int value = -1;
            bool employeeIDExists = false;
            lock (employeeIDListSyncRoot)
            {
                // This assigns and tests in one step, so the flag records whether the ID was
                // already cached.
                if (employeeIDExists = employeeIDList.ContainsKey(id))
                    value = employeeIDList[id];
            }
            if (!employeeIDExists)
            {
                using (var conn = db.BeginWork())
                {
                    var employee = conn.GetCurrentEmployees().Where(x => x.PortalID == id).FirstOrDefault();
                    if (employee != null)
                    {
                        value = employee.EmployeeID;
                        employeeIDExists = true;
                    }
                }

                lock (employeeIDListSyncRoot)
                {
                    if (employeeIDExists && !employeeIDList.ContainsKey(id))
                        employeeIDList.Add(id, value);
                }
            }

            return value;
        }

        /// <summary>
        /// Names the sender of the held object; after GetReceivingEmployeeID swaps the IDs, this
        /// names the other party instead.
        /// </summary>
        private string GetPosterUserName()
        {
            string posterName = "(Unspecified)";

            switch (NotificationType)
            {
                case PortalNotificationType.UnreadMessageNotification:
                    posterName = GetUserName(upm.sent_from_id);
                    break;
                case PortalNotificationType.NewFileNotification:
                    posterName = GetUserName(npf.sent_from_id);
                    break;
            }
            return posterName;
        }

        /// <summary>
        /// Returns the employee ID of the recipient, or failing that of the sender, and -1 when
        /// neither is an employee. On the sender fallback the IDs are swapped so that sent_to_id
        /// holds the employee. For example, sent_to_id 7 with no employee and sent_from_id 12
        /// mapping to employee 3 returns 3 and leaves sent_to_id 12 and sent_from_id 7. A later
        /// call then resolves sent_to_id directly, so repeated calls return the same ID.
        /// </summary>
        public int GetReceivingEmployeeID()
        {
            var id = -1;

            switch (NotificationType)
            {
                case PortalNotificationType.UnreadMessageNotification:
                    //try sending to receiver
                    id = GetEmployeeID(upm.sent_to_id);
                    if (-1 == id)
                    //try sending to sender
                    {
                        id = GetEmployeeID(upm.sent_from_id);
                        if (-1 != id)
                        {
                            //Sending to upm.sent_from_id is correct, so switch back the id's
                            int temp = upm.sent_from_id;
                            upm.sent_from_id = upm.sent_to_id;
                            upm.sent_to_id = temp;
                        }
                    }
                    break;
                case PortalNotificationType.NewFileNotification:
                    //try sending to receiver
                    id = GetEmployeeID(npf.sent_to_id);
                    if (-1 == id)
                    //try sending to sender
                    {
                        id = GetEmployeeID(npf.sent_from_id);
                        if (-1 != id)
                        {
                            //Sending to npf.sent_from_id is correct, so switch back the id's
                            var temp = npf.sent_from_id;
                            npf.sent_from_id = npf.sent_to_id;
                            npf.sent_to_id = temp;
                        }
                    }
                    break;
            }

            return id;
        }
    }
}
