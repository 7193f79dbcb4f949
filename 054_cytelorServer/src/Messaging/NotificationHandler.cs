/*
 * Turns a portal event into staff notifications. The event type picks an aimi settings key, an
 * email settings key and an entity kind. The entity kind decides which employees are tied to the
 * event record. Those employees, plus the ones configured under the aimi key, each get one popup
 * through the network service's aimi room. The email addresses returned for the email key, given
 * the event's employees, receive the notification's template. The database is read in its own unit
 * of work, which is disposed before anything is sent.
 */
using cytelor.Data;
using cytelor.Http;
using cytelor.Server.Network;
using PortalService.ServiceModel;
using AutoMapper;
using System;
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json.Linq;

namespace cytelor.Server.Messaging
{
    public class NotificationHandler : INotificationHandler
    {
        private readonly IDbService db;
        private readonly INetworkService net;
        private readonly IHttpClient http;
        private readonly IPortalNotificationSettings notificationSettings;
        private readonly IEmailStreamer emailStreamer;

        public NotificationHandler(IDbService db, INetworkService net, IHttpClient http, IPortalNotificationSettings notificationSettings, IEmailStreamer emailStreamer)
        {
            this.db = db;
            this.net = net;
            this.http = http;
            this.emailStreamer = emailStreamer;
            this.notificationSettings = notificationSettings;
        }

        public void Push(string type, NotificationInfo notification, int eventid)
        {
            string emailKey = "";
            string aimiKey = "";
            string entity = "";

            // A type not listed here leaves both keys and the entity empty, so
            // GetMainEventEmployees returns an empty list.
            switch(type)
            {
                case "Portal.ClientCheckIn":
                    aimiKey = "checkin_aimi_staff";
                    emailKey = "checkin_email_staff";
                    entity = "schedule";
                    break;
                case "Portal.ClientInformationUpdated":
                    aimiKey = "client_update_aimi_staff";
                    emailKey = "client_update_email_staff";
                    entity = "contact";
                    break;
                case "Portal.AppointmentCancelled":
                    aimiKey = "sched_cancelled_aimi_staff";
                    emailKey = "sched_cancelled_email_staff";
                    entity = "schedule";
                    break;
                case "Portal.ScheduleRequestCreated":
                    aimiKey = "sched_req_aimi_staff";
                    emailKey = "sched_req_email_staff";
                    entity = "schedule";
                    break;
                case "Portal.ScheduleRequestConfirmed":
                    aimiKey = "sched_confirmed_aimi_staff";
                    emailKey = "sched_confirmed_email_staff";
                    entity = "schedule";
                    break;
                case "Portal.ScheduleRequestUpdated":
                    aimiKey = "sched_updated_aimi_staff";
                    emailKey = "sched_updated_email_staff";
                    entity = "schedule";
                    break;
                case "Portal.UnreadMessage":
                    aimiKey = "messages_aimi_staff";
                    emailKey = "messages_email_staff";
                    entity = "message";
                    break;
            }

            List<int> employees = GetMainEventEmployees(entity, eventid);
            // Employee ID 0 is removed, so it is neither sent a popup nor passed to the email
            // lookup.
            if(employees != null)
                employees.RemoveAll(x => x == 0);

            // Configured recipients come first and event employees are appended. Distinct then
            // gives each employee one popup, e.g. settings [4,7] plus event [7,9] sends popups to
            // 4, 7 and 9.
            var aimiEmployees = new List<int>(notificationSettings.GetEmployeeIDs(aimiKey));
            aimiEmployees.AddRange(employees);

            foreach (var e in aimiEmployees.Distinct())
                net.AimiRoom.PostAsync(new { name = "ShowPopup", url = notification.aimiUrl, title = notification.aimiTitle, message = notification.aimiMessage, popup = true }, e, "aimi");

            // Email goes out only when a template is set and at least one address comes back. The
            // template's EmailTo is replaced with that list before sending.
            if (notification.template != null)
            {
                var emails = notificationSettings.GetEmployeeEmails(emailKey, employees.ToArray());
                if(emails.Count() > 0)
                {
                    notification.template.EmailTo = emails.ToArray();
                    emailStreamer.SendEmailTemplate(notification.template);
                }
            }
        }

        /// <summary>
        /// For "schedule" the IDs come from the schedule's employee list, and for "contact" from
        /// the contact's single EmployeeID. Every other kind, including "message" and the empty
        /// string, returns an empty list.
        /// </summary>
        private List<int> GetMainEventEmployees(string eventType, int eventid)
        {
            using (var work = db.BeginWork())
            {
                switch (eventType)
                {
                    case "schedule":
                        return work.GetScheduleEmployeeIDs(eventid);
                    case "contact":
                        return new List<int> { work.GetContact(eventid).EmployeeID };
                }
            }
            return new List<int>();
        }
    }
}
