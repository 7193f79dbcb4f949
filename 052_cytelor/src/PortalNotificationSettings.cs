/*
 * Finds who is subscribed to a notification type by posting a NotificationRequest over HTTP, then
 * turns the returned IDs into employee email addresses from the database.
 */
using LinqLayer;
using cytelor.Data;
using cytelor.Http;
using PortalService.ServiceModel;
using PortalService.ServiceModel.Interfaces;
using System;
using System.Collections.Generic;
using System.Linq;

namespace cytelor
{
    public class PortalNotificationSettings : IPortalNotificationSettings
    {
        private readonly IHttpClient http;
        private readonly IDbService db;

        public PortalNotificationSettings(IHttpClient http, IDbService db)
        {
            this.http = http;
            this.db = db;
        }

        private IEnumerable<NotificationResponse> GetResponse(NotificationRequest req)
        {
            return http.Post<IEnumerable<NotificationResponse>>(req);
        }

        public int[] GetEmployeeIDs(string notificationType)
        {
            var response = GetResponse(new NotificationRequest { notification_type = notificationType });
            // Returns each response entry's id unchanged; GetEmployeeEmails matches these ids
            // against employees' PortalID.
            return response.Select(x => x.id).ToArray();
        }

        /// <summary>
        /// Collects the emails of current employees whose PortalID is in the response or whose
        /// EmployeeID is in employeeIDs, treating a null list as empty. With an empty response only
        /// employeeIDs count. For example, response ids 5 and 9 with employeeIDs {2} give the
        /// emails for PortalID 5, PortalID 9 and employee 2, with duplicates removed.
        /// </summary>
        public string[] GetEmployeeEmails(string notificationType, int[] employeeIDs)
        {
            if (employeeIDs == null)
                employeeIDs = new int[] { };
            var response = GetResponse(new NotificationRequest { notification_type = notificationType });
            var emails = new List<string>();
            // One unit of work is opened per response entry, and employeeIDs matches are added
            // again on every pass; Distinct at the end drops the repeats.
            foreach (var notify_id in response)
                using (var conn = db.BeginWork())
                {
                    var subset = conn.GetCurrentEmployees().Where(x => x.PortalID == notify_id.id || employeeIDs.Contains(x.EmployeeID)).Select(x => x.EmailAddress);
                    emails.AddRange(subset);
                }
            if (!response.Any())
                using (var conn = db.BeginWork())
                {
                    emails.AddRange(conn.GetCurrentEmployees().Where(x => employeeIDs.Contains(x.EmployeeID)).Select(x => x.EmailAddress));
                }
            return emails.Distinct().ToArray();
        }
    }
}
