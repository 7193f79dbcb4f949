/*
 * Delivers portal notifications for unread messages and new file uploads to connected employees.
 * Delivery is retried until it succeeds, and pending notifications are kept in an XML file so they
 * survive a restart. Handle deserializes each queue message for HandleTask, which gets a
 * notification from the factory and has StartTask register an unstarted Task<bool> under a (type,
 * id) key and wake the worker. A background thread wakes on that signal or every 60 seconds,
 * starts new tasks, recreates failed ones, drops succeeded ones and saves the rest. The
 * dictionaries are static, shared by every instance and guarded by one lock.
 */
using System;
using Common.Logging;
using LinqLayer;
using Newtonsoft.Json;
using cytelor.Data;
using otpnet;
using cytelor.Server.Network;
using Newtonsoft.Json.Linq;
using cytelor.ObjectMapping;
using System.Text;
using NodaTime;
using cytelor.Http;
using System.IO;
using System.Xml;
using System.Xml.Linq;
using System.Xml.Serialization;
using System.Linq;
using System.Collections.Generic;
using System.Threading.Tasks;
using System.Threading;

namespace cytelor.Server.Messaging
{
    /// <summary>
    /// Queue message labels matched in Handle.
    /// </summary>
    public class PortalNotificationLabels
    {
        public const string UnreadMessage = "/unread_message/";
        public const string NewFileUpload = "/new_file_upload/";
    }

    public class PortalNotificationHandler : IBrokeredMessageHandler, IDisposable
    {
        #region PRIVATE_VARIABLES
        private readonly IPortalNotificationFactory notificationFactory;
        private readonly INetworkService net;
        private readonly ILog logger;
        private Thread taskCompletionWorkerThread;
        /// <summary>
        /// Signalled by StartTask to wake the worker early and by Dispose to stop it; the worker
        /// resets it on each pass.
        /// </summary>
        private ManualResetEvent wh;
        /// <summary>
        /// Cleared by Dispose; the worker loop checks it before each wait and again after a signal.
        /// </summary>
        private bool KeepTaskAlive = true;
        /// <summary>
        /// Static, so each constructed instance overwrites the path that every instance saves to
        /// and loads from.
        /// </summary>
        private static string notificationCachePath;
        #endregion

        #region PUBLIC_FUNCTIONS
        public PortalNotificationHandler(IPortalNotificationFactory notificationFactory, INetworkService net, ILoggerFactoryAdapter loggerFactory, IDbService db)
        {
            this.notificationFactory = notificationFactory;
            this.net = net;
            logger = loggerFactory.GetLogger(GetType());
            // The company name comes from the row with company id 0. Characters not allowed in
            // file names are stripped so it can be part of the cache file name; for example, "A/B
            // Ltd" becomes "AB Ltd".
            string companyName = db.Lookup<string>("fldCompanyName", "tblMyCompanyInfo", "fldCompanyID = 0");
            char[] invalidChars = Path.GetInvalidFileNameChars();
            companyName = new string((from c in companyName where !(invalidChars.Contains(c)) select c).ToArray());
            // The cache file lives under the roaming application data folder, with the cleaned
            // company name in its file name, so each company gets its own file.
            notificationCachePath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), $@"PelriNor Professional\NotificationsCache_{companyName}.xml");
            wh = new ManualResetEvent(false);
            taskCompletionWorkerThread = new Thread(TaskCompletionWorker);
            taskCompletionWorkerThread.IsBackground = true;
            // The worker starts before the saved notifications are loaded, so tasks restored by
            // LoadNotifications begin as soon as StartTask signals.
            taskCompletionWorkerThread.Start();
            LoadNotifications();
        }

        /// <summary>
        /// Runs on the background thread until Dispose. Each pass holds the lock while it sorts the
        /// tasks into three groups by status and result, acts on each group and saves what remains.
        /// </summary>
        public void TaskCompletionWorker()
        {
            while (KeepTaskAlive)
            {
                bool signalled = wh.WaitOne(TimeSpan.FromSeconds(60));
                // A timeout of 60 seconds without a signal still runs a pass, which is how failed
                // deliveries get retried even when no new messages arrive.
                if (signalled && !KeepTaskAlive) { return; }
                wh.Reset();
                lock (currentNotificationTaskListSyncRoot)
                {
                    //Get the tasks that completed successfully
                    var retryTasks = currentNotificationTaskList.Where(x => x.Value.Status == TaskStatus.RanToCompletion && x.Value.Result).ToList();

                    //Get the backlog
                    var queuedTasks = currentNotificationTaskList.Where(x => !x.Value.IsCompleted && x.Value.Status == TaskStatus.Created).ToList();

                    //Get the failed tasks to retry
                    var retryTasksWork = currentNotificationTaskList.Where(x => x.Value.IsCompleted && (x.Value.Status != TaskStatus.RanToCompletion || x.Value.Result == false)).ToList();

                    // Backlog tasks are created unstarted by StartTask and begin only here, during
                    // the worker's pass.
                    foreach (var currNotification in queuedTasks)
                    {
                        currNotification.Value.Start();
                    }

                    // A finished Task cannot be restarted, so each failed or false-returning task
                    // is replaced by a new one built from the stored notification under the same
                    // key, then started. For example, an employee who stays offline gets a new
                    // attempt on every pass.
                    foreach (var failedTask in retryTasksWork)
                    {
                        IPortalNotification tmp = currentNotificationTaskObjectList[failedTask.Key];
                        currentNotificationTaskList[failedTask.Key] = new Task<bool>(x => DoWork(tmp), new CancellationToken(false));
                        currentNotificationTaskList[failedTask.Key].Start();
                    }

                    // Only tasks that returned true are removed from both dictionaries, so a
                    // notification stays in the file until it has been delivered or judged not to
                    // need delivery.
                    foreach (var completedTask in retryTasks)
                    {
                        currentNotificationTaskList.Remove(completedTask.Key);
                        currentNotificationTaskObjectList.Remove(completedTask.Key);
                    }
                    // Saving inside the lock keeps the dictionaries from changing while they are
                    // serialized.
                    SaveNotifications();
                }
            }
        }
        #endregion
        /// <summary>
        /// Both dictionaries are keyed by notification type and id and hold matching entries: the
        /// notification object in one and its current task in the other.
        /// </summary>
        private static Dictionary<(PortalNotificationType, int), IPortalNotification> currentNotificationTaskObjectList = new Dictionary<(PortalNotificationType, int), IPortalNotification>();
        private static Dictionary<(PortalNotificationType, int), Task<bool>> currentNotificationTaskList = new Dictionary<(PortalNotificationType, int), Task<bool>>();
        private static readonly object currentNotificationTaskListSyncRoot = new Object();

        /// <summary>
        /// The key check inside the lock repeats the one in ProceedWithTask, so two callers racing
        /// with the same key still produce a single task.
        /// </summary>
        private void StartTask(IPortalNotification pn)
        {
            lock (currentNotificationTaskListSyncRoot)
            {
                // Duplicate ids of the same type are ignored, so one notification maps to one task.
                if (currentNotificationTaskList.ContainsKey((pn.NotificationType, pn.Id))) { return; } //Break if the notification already exists in our list
                currentNotificationTaskObjectList.Add((pn.NotificationType, pn.Id), pn);
                Task<bool> createdTask;
                currentNotificationTaskList.Add((pn.NotificationType, pn.Id), createdTask = new Task<bool>(x => DoWork(pn), new CancellationToken(false)));
                // Signals the worker so the new task starts without waiting out the 60-second
                // timeout.
                wh.Set();
            }
        }

        /// <summary>
        /// Returns true when there is nothing to deliver (no receiving employee, or CanSend is
        /// false) and after posting. It returns false only when the receiving employee has no
        /// connected client, which makes the worker retry.
        /// </summary>
        private bool DoWork(IPortalNotification pn)
        {
            int empId = pn.GetReceivingEmployeeID();
            if (empId <= 0) { return true; }
            if (pn.CanSend)
            {
                Client client = net.AimiRoom.GetClients().Where(x => x.EmployeeID == empId).FirstOrDefault();
                if (client == null) { return false; }
                // The post is started without being awaited, so a true result means only that the
                // post was issued.
                net.AimiRoom.PostAsync<object>(pn.GetNotificationContent(), empId, "aimi");
            }
            return true;
        }

        /// <summary>
        /// Checked before the factory is called, so a duplicate message never builds a notification
        /// object.
        /// </summary>
        private bool ProceedWithTask(int id, PortalNotificationType type)
        {
            bool proceed = true;
            lock (currentNotificationTaskListSyncRoot)
            {
                // The check matches both id and type, so a message and a file with the same id do
                // not block each other; StartTask keys on both as well.
                if (currentNotificationTaskObjectList.ContainsKey((type, id)))
                    proceed = false;
            }
            return proceed;
        }

        private bool ProceedWithTask(UnreadPortalMessage upm)
        {
            return ProceedWithTask(upm.id, PortalNotificationType.UnreadMessageNotification);
        }

        private bool ProceedWithTask(NewPortalFile npf)
        {
            return ProceedWithTask(npf.id, PortalNotificationType.NewFileNotification);
        }

        private void HandleTask(NewPortalFile npf)
        {
            if (ProceedWithTask(npf))
                StartTask(notificationFactory.Create(npf));
        }

        private void HandleTask(UnreadPortalMessage upm)
        {
            if (ProceedWithTask(upm))
                StartTask(notificationFactory.Create(upm));
        }

        /// <summary>
        /// Unknown labels return false without completing the message. Both known labels complete
        /// it once the task is registered, not once it is delivered.
        /// </summary>
        public bool Handle(BrokeredWrapper wrapper)
        {
            switch (wrapper.Message.Label)
            {
                case PortalNotificationLabels.UnreadMessage:
                    {
                        HandleTask(JsonConvert.DeserializeObject<UnreadPortalMessage>(wrapper.Body));
                        break;
                    }
                case PortalNotificationLabels.NewFileUpload:
                    {
                        HandleTask(JsonConvert.DeserializeObject<NewPortalFile>(wrapper.Body));
                        break;
                    }
                default: return false;
            }
            wrapper.Message.Complete();
            return true;
        }

        /// <summary>
        /// Rebuilds the whole cache file from the notification dictionary. Unread messages go under
        /// UnreadMessages and new files under NewPortalFiles, each as the XML-serialized RawObject
        /// of its notification.
        /// </summary>
        private void SaveNotifications()
        {
            XmlSerializer xMsgSerializer = new XmlSerializer(typeof(UnreadPortalMessage));
            XmlSerializer xFileSerializer = new XmlSerializer(typeof(NewPortalFile));

            XDocument xDoc = new XDocument();
            xDoc.Add(new XElement("Root", new XElement(XName.Get("NewPortalFiles")), new XElement(XName.Get("UnreadMessages"))));

            XElement xElFile = xDoc.Root.Element(XName.Get("NewPortalFiles"));
            XElement xElMsg = xDoc.Root.Element(XName.Get("UnreadMessages"));

            // Serializer output is read back into a string with the default encoding before being
            // parsed into an element.
            Func<MemoryStream, string> ToStr = (data) => Encoding.Default.GetString(data.ToArray());

            foreach (var v in currentNotificationTaskObjectList)
            {
                if (v.Value.NotificationType == PortalNotificationType.UnreadMessageNotification)
                {
                    using (MemoryStream ms = new MemoryStream())
                    {
                        xMsgSerializer.Serialize(ms, v.Value.RawObject);
                        xElMsg.Add(XElement.Parse(ToStr(ms)));
                    }
                }
            }

            foreach (var v in currentNotificationTaskObjectList)
            {
                if (v.Value.NotificationType == PortalNotificationType.NewFileNotification)
                {
                    using (MemoryStream ms = new MemoryStream())
                    {
                        xFileSerializer.Serialize(ms, v.Value.RawObject);
                        xElFile.Add(XElement.Parse(ToStr(ms)));
                    }
                }
            }
            try
            {
                xDoc.Save(notificationCachePath);
            }
            catch
            {
                //Don't let it crash for save exceptions (such as the file being hung in use by a virus scanner).
            }
        }

        /// <summary>
        /// Runs once from the constructor. Each saved entry goes through HandleTask, so an entry
        /// whose key is already registered, for example by another instance, is skipped.
        /// </summary>
        private void LoadNotifications()
        {
            // No cache file means there is nothing to restore.
            if (!System.IO.File.Exists(notificationCachePath))
                return;
            Func<string, MemoryStream> ToMs = (strData) =>
            {
                byte[] rawData = System.Text.Encoding.UTF8.GetBytes(strData);
                return new MemoryStream(rawData);
            };
            XDocument xDoc = null;
            try
            {
                xDoc = XDocument.Load(notificationCachePath);
            }
            catch (XmlException)
            {
                // A file that is not well-formed XML is deleted, and nothing is restored.
                System.IO.File.Delete(notificationCachePath);
                return;
            }

            {
                XmlSerializer xFileSerializer = new XmlSerializer(typeof(NewPortalFile));
                XElement xElFile = xDoc.Root.Element(XName.Get("NewPortalFiles"));

                // New files are restored before unread messages; each element is deserialized on
                // its own from its UTF-8 bytes.
                if (xElFile.HasElements)
                {
                    IEnumerable<XElement> xNewPortalFiles = xElFile.Elements();
                    foreach (var ml in xNewPortalFiles)
                    {
                        var npf = (NewPortalFile)xFileSerializer.Deserialize(ToMs(ml.ToString()));
                        HandleTask(npf);
                    }
                }
            }

            {
                XElement xElMsg = xDoc.Root.Element(XName.Get("UnreadMessages"));
                XmlSerializer xMsgSerializer = new XmlSerializer(typeof(UnreadPortalMessage));


                if (xElMsg.HasElements)
                {
                    IEnumerable<XElement> xUnreadMessages = xElMsg.Elements();
                    foreach (var m in xUnreadMessages)
                    {
                        var upm = (UnreadPortalMessage)xMsgSerializer.Deserialize(ToMs(m.ToString()));
                        HandleTask(upm);
                    }
                }
            }
        }

        public void Dispose()
        {
            // The flag is cleared before signalling, so the woken worker sees it and returns
            // instead of running another pass.
            KeepTaskAlive = false;
            wh.Set();
        }
    }
}
