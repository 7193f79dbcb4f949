/*
 * Keeps a queue of outgoing emails in an XML file in the application data directory, with the
 * company name in the file name. Every read reloads the whole file, and every change loads, edits
 * and saves it under the static IOLock, so the file is the only shared state. AddToEmailQueue
 * stamps and appends an item, then raises EmailAdded once the save succeeds. DeleteQueueData and
 * CompleteWrapper remove an item by its Identifier.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using System.Linq;

using LinqLayer;

using cytelor.Data;

namespace cytelor
{
    public class PortalEmailQueue : ObservableCollection<EmailData>
    {

    }

    public static class EmailHandler
    {
        public delegate void EmailAddedHandler(int QueueLength, IEmailData newEmail);

        public static event EmailHandler.EmailAddedHandler EmailAdded;

        /// <summary>
        /// This path is computed once, when the class is first used, so a later change to the
        /// company name does not move the file.
        /// </summary>
        private static string QueueFileLocation = Path.Combine(Utility.GetOTAppDataDirectory().FullName, string.Format("PortalQueueFile {0}.xml", CompanyName));

        private static object IOLock = new object();

        private static string _companyName;

        private static string CompanyName
        {
            get
            {
                if (string.IsNullOrEmpty(_companyName))
                {
                    _companyName = Utility.GetMyCompanyNameByID(Utility.GetEmployeeCompanyID(Utility.GetEmployeeID()));
                }
                return Utility.MakeStringPathFriendly(ref _companyName);
            }
        }

        public static PortalEmailQueue EmailQueue
        {
            get
            {
                lock (IOLock)
                {
                    try
                    {
                        // Any load failure, including a missing or unreadable file, yields an
                        // empty queue, so a later successful save replaces the file's contents.
                        return OtpXMLSerializer.LoadXml<PortalEmailQueue>(QueueFileLocation);
                    }
                    catch
                    {
                        return new PortalEmailQueue();
                    }
                }
            }
        }

        public static int QueueLength()
        {
            return EmailQueue.Count();
        }

        internal static void AddToEmailQueue(IEmailData emailData)
        {
            int count = 0;
            bool saved;
            // The same thread can enter IOLock again, so the nested locks in EmailQueue and
            // SaveEmailQueue do not deadlock.
            lock (IOLock)
            {
                var tempEmails = EmailQueue;
                // Two items added within one clock tick get the same Identifier, and removal by
                // Identifier then takes only the first match.
                emailData.Identifier = DateTime.Now.ToOADate();
                // This cast throws InvalidCastException for any IEmailData that is not an
                // EmailData.
                tempEmails.Add((EmailData)emailData);
                count = tempEmails.Count;
                saved = SaveEmailQueue(tempEmails);
            }
            // This is raised outside the lock, so handlers can read or change the queue without
            // blocking other writers. An item that was not saved raises nothing.
            if (saved && EmailAdded != null) { EmailAdded(count, emailData); }
        }

        public static void DeleteQueueData(double identity)
        {
            // The load, remove and save happen while holding IOLock as one step.
            lock (IOLock)
            {
            var tempEmails = EmailQueue;
            var email = tempEmails.Where(x => x.Identifier == identity).FirstOrDefault();
            if (email != null)
            {
                tempEmails.Remove(email);
                SaveEmailQueue(tempEmails);
            }
            }
        }

        internal static bool SaveEmailQueue(PortalEmailQueue queue)
        {
            lock (IOLock)
            {
                try
                {
                    OtpXMLSerializer.SaveXml(queue, QueueFileLocation);
                    return true;
                }
                catch (Exception ex)
                {
                    // A failed save is written to the console and reported to the caller as false.
                    Console.WriteLine(ex.ToString());
                    return false;
                }
            }
        }

        public static void CompleteWrapper(IEmailData data)
        {
            lock (IOLock)
            {
                var temp = EmailQueue;
                // First throws InvalidOperationException when no item matches. Errors from SaveXml
                // propagate from here instead of being turned into false, as SaveEmailQueue does.
                temp.Remove(temp.Where(x => x.Identifier == data.Identifier).First());
                OtpXMLSerializer.SaveXml(temp, QueueFileLocation);
            }
        }
    }
}
