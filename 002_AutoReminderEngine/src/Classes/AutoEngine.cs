/*
 * Runs a polling loop that sends scheduled auto-reminders as texts and emails for every account it
 * finds. About once a minute it checks whether fifteen minutes have passed since the last
 * processed quarter hour; if so, it rebuilds its working state and runs each account through the
 * same steps: connect, load intervals, fill the queue, send, log. Shared fields (`queue`,
 * `myReminder`, `currentTime`, `checkString`, `LogString` and the two crash counters) carry data
 * between those steps, so they must run in the order `Start` uses. Log text is gathered in
 * `LogString` and written to the event log in one entry by `WriteToEventViewer`. A shared
 * `ManualResetEvent` lets the owner pause the loop, and `StopSignal` ends it.
 */
using LinqLayer;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using TXTextControl;

namespace AutoReminderEngine.Classes
{
    public class AutoEngine
    {
        #region class events

        public EventLog MyLog
        {
            get { return _myLog; }
            set { _myLog = value; }
        }

        /// <summary>
        /// Setting this to true resets the shared event, so the next check in `Start` blocks on
        /// `WaitOne` until it is set to false again.
        /// </summary>
        public bool StopRequest
        {
            get { return _stopRequest; }
            set
            {
                // The event is reset when a stop is requested and set when it is lifted, so the
                // reset or set reflects the state being assigned.
                if (value)
                {
                    mre.Reset();
                }
                else
                {
                    mre.Set();
                }

                _stopRequest = value;
            }
        }

        public bool StopSignal
        {
            get { return _stopSignal; }
            set
            {
                _stopSignal = value;
            }
        }

        /// <summary>
        /// Built on first use with images disabled and inline CSS; every plain-text and HTML save
        /// in `GenerateTemplateViews` uses these settings.
        /// </summary>
        public SaveSettings Settings
        {
            get
            {
                if (_settings == null)
                {
                    
                    _settings = new SaveSettings();
                    _settings.ImageSaveMode = ImageSaveMode.DisableImages;
                    _settings.CssSaveMode = CssSaveMode.Inline;
                }
                return _settings;
            }
             
        }

        /// <summary>
        /// Rebuilt whenever it is null or disposed, so a `Dispose` in `GenerateTemplateViews` only
        /// means the next access gets a new control.
        /// </summary>
        public TextControl VirtualHTMLControl
        {
           get
            {
                if (_VirtualHTMLControl == null || _VirtualHTMLControl.IsDisposed)
                {
                    _VirtualHTMLControl = new TextControl();
                    _VirtualHTMLControl.CreateControl();
                }
                return _VirtualHTMLControl;
            }
        }



        #endregion

        #region class variables

        private bool testing = false;
        private string overrideEmail = "";
        private const string DELIVERY_EMAIL = "fldEmailAddress";
        private bool HourTestMode = true;
        private bool useHtmlBody = true;
        /// <summary>
        /// Collects the per-account report; `SetConnection` replaces it, `PopulateQueue` and
        /// `ProcessQueue` append to it, and `ProcessQueue` clears it after logging.
        /// </summary>
        private String checkString = "";
        private string[] folderStore = { "" };
        /// <summary>
        /// Holds text waiting for the next event log entry; `BuildEventLog` appends to it and
        /// `WriteToEventViewer` takes and clears it.
        /// </summary>
        private string LogString = "";
        private bool TimeSynced = false;
        /// <summary>
        /// Counts messages that failed in the send methods; `ProcessQueue` subtracts them from the
        /// queued totals it reports. Only `SetUp` resets them to zero.
        /// </summary>
        private int crashTextAdjustment = 0;
        private int crashEmailAdjustment = 0;

        private TimeSpan testSleepInterval = new TimeSpan(0, 0, 5);
        private TimeSpan actualSleepInterval = new TimeSpan(0, 1, 0);
        private TimeSpan ONE_MINUTE = new TimeSpan(0, 1, 0);
        private TimeSpan SLEEP_UNIT = new TimeSpan(100);
        private TimeSpan FIFTEEN_MINUTES = new TimeSpan(0, 15, 0);
        /// <summary>
        /// The event is supplied by the constructor's caller. The `StopRequest` setter resets or
        /// sets it, and `Start` waits on it.
        /// </summary>
        private ManualResetEvent mre;

        private List<string> myAccounts;
        private AutoReminder myReminder;
        DateTime previousTime;
        DateTime currentTime;
        List<ScheduleItem> queue;
        DateTime CheckPrevious = new DateTime();
        TimeSpan CheckSpan;
        DateTime CheckLastProcessed;
        private EventLog _myLog;
        private bool _stopRequest = false;
        private bool _stopSignal = false;
        private SaveSettings _settings;
        private TextControl _VirtualHTMLControl;
        #endregion

        /// <summary>
        /// `consoleOutput` becomes the testing flag, which is passed to each new `AutoReminder` and
        /// turns on console output in `GetTemplateType`.
        /// </summary>
        public AutoEngine(TimeSpan sleepInterval, DateTime startTime, ManualResetEvent mre, bool consoleOutput = false, bool useHourTestMode = true)
        {
            testSleepInterval = sleepInterval;
            currentTime = startTime;
            testing = consoleOutput;
            HourTestMode = useHourTestMode;
            CheckPrevious = new DateTime();
            this.mre = mre;
        }


        /// <summary>
        /// Runs until `StopSignal` is true, so it blocks the calling thread. Both `CheckPrevious`
        /// and `CheckLastProcessed` start at `DateTime.MinValue`, so the first pass processes at
        /// once.
        /// </summary>
        public void Start()
        {
            previousTime = new DateTime();
            while (true)
            {
                if (StopRequest)
                {
                    // Blocks here while a stop is requested; setting `StopRequest` back to false
                    // sets the event and lets the loop continue.
                    mre.WaitOne();
                }
                if (StopSignal)
                {
                    break;
                }
                // Limits the processing check to at most once per minute, however early `WaitOne`
                // below returns.
                CheckSpan = DateTime.Now - CheckPrevious;
                if (CheckSpan >= ONE_MINUTE)
                {
                    currentTime = DateTime.Now;
                    // Example: a run at 10:07 stores 10:00 in `CheckLastProcessed`, so the next
                    // run starts at the first check at or after 10:15.
                    if (currentTime - CheckLastProcessed >= FIFTEEN_MINUTES)
                    {
                        try
                        {
                            SetUp();
                            myAccounts = AccountDetails.GetDetails();
                            // Rounds the run time to its quarter hour (10:37 becomes 10:30). Every
                            // account in this pass queries and logs against that same time.
                            currentTime = RoundDownCurrentTime();
                            WriteFindLog(myAccounts);
                            foreach (string account in myAccounts)
                            {
                                SetConnection(account);
                                LoadIntervals();
                                PopulateQueue();
                                ProcessQueue();
                                WriteProcessLog();
                            }
                            // This is reached only if every account succeeded. After an exception
                            // it is not updated, so the whole pass is tried again on the next
                            // minute check.
                            CheckLastProcessed = RoundDownCurrentTime();
                            CleanUp();
                        }
                        catch (Exception ex)
                        {
                            // An exception stops the remaining accounts and skips `CleanUp`; the
                            // next `SetUp` replaces the queue and reminder anyway.
                            WriteToEventViewer(ex.ToString());
                        }
                    }
                    CheckPrevious = DateTime.Now;

                }
                // Returns when the shared event is signalled or after one minute, whichever comes
                // first.
                mre.WaitOne(ONE_MINUTE);
            }
        }

        #region Shared Members

        /// <summary>
        /// Must run before any per-account step, because those steps use the queue and reminder it
        /// creates. It also clears the pending log text and the failure counters.
        /// </summary>
        private void SetUp()
        {
            queue = new List<ScheduleItem>();
            myReminder = new AutoReminder(testing);
            LogString = "";
            crashTextAdjustment = 0;
            crashEmailAdjustment = 0;
        }

        private void CleanUp()
        {
          
            queue = null;
            myReminder.CleanUp();
            myReminder = null;
            myAccounts = null;
        }

        #region Member Methods



        /// <summary>
        /// `logMessage` is used as a format string only when `args` is given. The call does nothing
        /// when `MyLog` is null.
        /// </summary>
        public void WriteLog(EventLogEntryType myType, string logMessage, string[] args = null)
        {
            string dataAdditional = "";
            if (args != null)
            {
                dataAdditional = String.Format(logMessage, args);
            }
            else
            {
                dataAdditional = logMessage;
            }

            if (MyLog != null)
            {
                MyLog.WriteEntry(dataAdditional, myType);
            }
        }


        /// <summary>
        /// Appends to the shared `queue` field, so `SetUp` must have run first. Each enabled
        /// channel of the interval adds the schedule items due in that channel's window.
        /// </summary>
        public List<ScheduleItem> PopulateQueue(AutoReminderInterval interval, DateTime currentTime)
        {

            checkString += string.Format("Checking Event Type: {0} \n", interval.EventType);


            if (interval.FirstEnabled)
            {
                // `GetFilteredSchedule` returns a list that it clears on every call, so `AddRange`
                // copies the items before the next call empties that list.
                queue.AddRange(myReminder.GetFilteredSchedule(interval.CompanyID, interval.EventType,
                                    interval.FirstIntervalType, interval.FirstAmount, currentTime, 1, true));
            }

            if (interval.SecondEnabled)
            {
                queue.AddRange(myReminder.GetFilteredSchedule(interval.CompanyID, interval.EventType,
                                            interval.SecondIntervalType, interval.SecondAmount, currentTime, 2, true));
            }

            if (interval.ThirdEnabled)
            {
                queue.AddRange(myReminder.GetFilteredSchedule(interval.CompanyID, interval.EventType,
                                        interval.ThirdIntervalType, interval.ThirdAmount, currentTime, 3, true));
            }

            // Text reminders reuse reminder number 3 and pass `false` to get texts instead of
            // emails.
            if (interval.TextEnabled)
            {
                queue.AddRange(myReminder.GetFilteredSchedule(interval.CompanyID, interval.EventType,
                                                            interval.TextIntervalType, interval.TextAmount, currentTime, 3, false));
            }



            return queue;

        }

        private void LoadIntervals()
        {
            myReminder.LoadIntervals();
        }

        /// <summary>
        /// Uses `currentTime` as rounded in `Start`, so every interval of the account is checked
        /// against the same quarter hour.
        /// </summary>
        private void PopulateQueue()
        {
            foreach (AutoReminderInterval interval in myReminder.Intervals)
            {
                PopulateQueue(interval, currentTime);
            }
        }

        /// <summary>
        /// Passes -1 for schedule, sender and reminder number, so this row marks one completed run
        /// for the account.
        /// </summary>
        private void WriteProcessLog()
        {
            myReminder.AddLog(-1, -1, -1, "Ran Process for " + currentTime.ToString(), "", "");
        }

        /// <summary>
        /// Only queues the list of accounts in `LogString`; it reaches the event log with the next
        /// `WriteToEventViewer` call.
        /// </summary>
        private void WriteFindLog(List<string> myAccounts)
        {
            string logOutput = "";
            foreach (string item in myAccounts)
            {
                logOutput += string.Format("Instance Found {0}\n",item);
            }
            BuildEventLog(logOutput, EventIDType.Service);
        }

        /// <summary>
        /// The first call rounds down to the current quarter hour and sets `TimeSynced`. Later
        /// calls return now plus fifteen minutes, with no rounding.
        /// </summary>
        private void UpdateTime()
        {
            currentTime = DateTime.Now;
            DateTime hourSet = currentTime.AddHours(1);
            hourSet = hourSet.AddMinutes(-currentTime.Minute);    
            hourSet.AddSeconds(-currentTime.Second);
            previousTime = currentTime;

            if (TimeSynced)
            {
                currentTime = currentTime.Add(FIFTEEN_MINUTES);
            }
            else
            {
                currentTime = RoundDownCurrentTime();
                TimeSynced = true;
            }
        }

        /// <summary>
        /// Builds one message per scheduled text whose contact has a phone number, then sends all
        /// of them in one call. A failing item is logged and counted, and the rest still go out.
        /// </summary>
        private void SendServiceTexts(IEnumerable<ScheduleItem> myTexts, CompanyInfo myInfo)
        {
            if (myTexts.Count() > 0)
            {
                List<NotificationHubService.TextMessage> messages = new List<NotificationHubService.TextMessage>();
                foreach (var text in myTexts)
                {

                    try
                    {
                        AutoReminderInterval interval = new AutoReminderIntervalManager(text.CompanyID.ToString(), text.TypeID.Value).FirstOrDefault();
                        // Joins the date part of `BeginDate` with the time part of `BeginTime` to
                        // get the appointment start used in the message text.
                        DateTime current = DateTime.Parse(text.BeginDate.Value.ToShortDateString() + " " + text.BeginTime.Value.ToShortTimeString());
                        AutoReminderContact contact = AutoReminderContact.GetContact(text.ReminderContactID, text.ReminderContactType);
                        string textString = interval.GetTextMessage(current, contact.FirstName, contact.LastName, null);
                        // Contacts with a blank phone get no message and no log row, and they are
                        // not counted as failures.
                        if (contact.Phone.Trim().Length > 0)
                        {




                            messages.Add(new NotificationHubService.TextMessage()
                            {
                                ID = Guid.NewGuid().ToString("N"),
                                TextData = textString,
                                SendTo = contact.Phone
                            });
                            // The log row is written when the message is queued, before the hub
                            // call below runs.
                            myReminder.AddLog(text.ScheduleID, -1, text.ReminderNum, textString, "", contact.Phone);
                        }
                    }
                    catch (Exception ex)
                    {
                        WriteToEventViewer(ex.ToString() + String.Format(" ScheduleID: {0} | ContactID: {1} | ContactType: {2} |ReminderNum: {3} ", text.ScheduleID, text.ContactID,text.ReminderContactType, text.ReminderNum));
                        crashTextAdjustment += 1;
                    }
                    
                }
                try
                {
                    if (messages.Count > 0)
                    {
                        NotificationHubService.NotificationServiceClient client = new NotificationHubService.NotificationServiceClient();
                        client.SendTextMessage(messages.ToArray(), myInfo.CompanyName, myInfo.CompanyID, true);
                    }
                }
                catch (Exception ex)
                {
                    WriteToEventViewer("Error with sending text data to Notification Hub. " + ex.ToString());
                    // A failed hub call sets the counter to the whole batch, replacing the
                    // per-item count.
                    crashTextAdjustment = myTexts.Count();
                }


            }
        }

        /// <summary>
        /// Follows the same pattern as `SendServiceTexts`: one message per contact with an email
        /// address, a single hub call for the batch, and per-item failures logged and counted.
        /// </summary>
        private void SendServiceEmails(IEnumerable<ScheduleItem> myEmails, CompanyInfo myInfo)
        {
            if (myEmails.Count() > 0)
            {
                List<NotificationHubService.EmailMessage> messages = new List<NotificationHubService.EmailMessage>();
                foreach (var email in myEmails)
                {
                    try
                    {
                        TemplateTypes type = GetTemplateType(email);
                        EmailTemplateManager manager = GetManager(email);
                        EmailTemplate template = GetTemplate(manager, type);
                       
                        AutoReminderContact contact = AutoReminderContact.GetContact(email.ReminderContactID, email.ReminderContactType);
                        if (contact != null)
                        {

                            // A contact with these exact names throws on purpose; the catch below
                            // logs it and counts it as a failed email.
                            if (contact.FirstName.ToLower() == "zzyzxcrash" && contact.LastName.ToLower() == "123456789abcdef")
                            {
                                throw new Exception("Unable to comprehend zzyzx");
                            }

                            if (contact.Email.Trim().Length > 0)
                            {
                                NotificationHubService.EmailMessage message = GenerateServiceMessage(email, type, contact.Email.Split('#')[0]);
                                template = GenerateTemplateViews(manager, template);

                                messages.Add(message);
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        WriteToEventViewer(ex.ToString() + " ScheduleID: " + email.ScheduleID);
                        // Missing templates, contacts or generation errors all land here, and the
                        // loop goes on with the next email.
                        crashEmailAdjustment += 1;
                    }
                }

                try
                {
                    if (messages.Count > 0)
                    {
                        NotificationHubService.NotificationServiceClient client = new NotificationHubService.NotificationServiceClient();
                        client.SendEmail(messages.ToArray(), myInfo.CompanyName, myInfo.CompanyID);
                    }
                }
                catch (Exception ex)
                {
                    WriteToEventViewer("Error with sending email data to Notification Hub. " + ex.ToString());
                    // As with texts, a failed hub call counts every email in the batch as failed.
                    crashEmailAdjustment = myEmails.Count();
                }

            }
        }

        /// <summary>
        /// Sends the texts first and then the emails. It reports the queued counts minus the
        /// failures, e.g. 10 emails with 2 failures is reported as 8, and then writes the event log
        /// entry.
        /// </summary>
        private void ProcessQueue()
        {
            if (queue != null)
            {
                if (queue.Count > 0)
                {

                    CompanyInfo myInfo = myReminder.GetInfo();
                    // Each filter is copied with `ToList`, so the send methods can call `Count` on
                    // it more than once without running the filter again.
                    SendServiceTexts(queue.Where(x => x.isText).ToList(), myInfo);

                    SendServiceEmails(queue.Where(x => x.isEmail).ToList(), myInfo);



                    checkString += string.Format("Result: {0} Emails to send\n", queue.Where(x=>x.isEmail).ToList().Count - crashEmailAdjustment);
                    checkString += string.Format("Result: {0} Texts to send\n", queue.Where(x => x.isText).ToList().Count - crashTextAdjustment);
                    BuildEventLog(checkString, EventIDType.Process);
                    WriteToEventViewer();

                }
            }
            // Clearing both here means the next account starts with an empty queue and a fresh
            // report.
            checkString = "";
            queue.Clear();
        }

        private void SetLinqLayer(string sqlCon)
        {

            Utility.ForceOverrideSQLConnectionString(sqlCon);
        }

        /// <summary>
        /// The enum name forms the prefix, e.g. "Service: Instance Found …".
        /// </summary>
        private void BuildEventLog(object log, EventIDType eventID)
        {
            LogString += string.Format("{0}: {1}", eventID, log.ToString());

        }

        /// <summary>
        /// A non-empty message makes the entry an Error and is added after the collected text.
        /// Entries are written with event ID 1.
        /// </summary>
        private void WriteToEventViewer(String errorMessage = "")
        {
            EventLogEntryType myType = EventLogEntryType.Information;
            // LogString is cleared once taken, so each entry holds only what was logged since the
            // previous entry.
            var MyCleanedString = LogString;
            LogString = "";

            if (errorMessage.Length > 0)
            {
                myType = EventLogEntryType.Error;
                MyCleanedString += "Error: " + errorMessage;
            }

            if (MyLog != null)
            {
                MyLog.WriteEntry(MyCleanedString, myType,1);
            }
        }

        /// <summary>
        /// The connection string comes from the registry config for this account. It is set on the
        /// reminder for its own queries and also through `Utility`, before `LoadIntervals` and the
        /// send steps use the database.
        /// </summary>
        private void SetConnection(string myFolder)
        {
            checkString = string.Format("Connection Set To: {0}\n", myFolder );
            RegistrySettings.UseFakeReg = true;
            myReminder.sqlCon = ServiceRegistryHelper.RegistryHelper.SqlConnectionStringFromConfig(ServiceRegistryHelper.RegistryHelper.CreateSQLConfigFromRegistry(myFolder, false)).ConnectionString;
            Utility.ForceOverrideSQLConnectionString(myReminder.sqlCon);
        }

        #endregion
        
        #region Utilities


        public DateTime RoundDownCurrentTime()
        {
            return RoundDownTime(DateTime.Now);
        }

        /// <summary>
        /// Drops seconds and rounds the minute down to 0, 15, 30 or 45. For example, 14:52:30
        /// becomes 14:45:00. The result is built without a `DateTimeKind`.
        /// </summary>
        public DateTime RoundDownTime(DateTime myDate)
        {
            int minute = 0;

            if (myDate.Minute >= 15 && myDate.Minute <= 29)
            {
                minute = 15;
            }
            else if (myDate.Minute >= 30 && myDate.Minute <= 44)
            {
                minute = 30;
            }
            else if (myDate.Minute >= 45 && myDate.Minute <= 59)
            {
                minute = 45;
            }

            return new DateTime(myDate.Year, myDate.Month, myDate.Day, myDate.Hour, minute, 0);
        }

        #endregion

        #region Send Email

        /// <summary>
        /// Converts the template's HTML body and closing into plain text and re-saved HTML through
        /// the TX Text Control, then saves the manager. The conversion runs twice, and the second
        /// pass starts from the HTML that the first pass produced.
        /// </summary>
        private EmailTemplate GenerateTemplateViews(EmailTemplateManager myManager, EmailTemplate myTemplate)
        {

           
            string viewHtml = "";
            string viewPlain = "";
            string viewHtmlClose = "";
            string viewPlainClose = "";
            for (int i = 0; i < 2; i++)
            {
                try
                {
                   


                    // Each load and save goes through `Invoke`, which runs the delegate on the
                    // thread that owns the control's handle.
                    VirtualHTMLControl.Invoke(new Action(() =>
                    {
                        VirtualHTMLControl.Load(myTemplate.EmailBodyHTML, StringStreamType.HTMLFormat);
                    }));

                    VirtualHTMLControl.Invoke(new Action(() =>
                    {

                        VirtualHTMLControl.Save(out viewPlain, StringStreamType.PlainText, Settings);
                    }));
                    VirtualHTMLControl.Invoke(new Action(() =>
                    {
                        VirtualHTMLControl.Save(out viewHtml, StringStreamType.HTMLFormat, Settings);
                    }));

                    VirtualHTMLControl.Invoke(new Action(() =>
                    {
                        VirtualHTMLControl.Load(myTemplate.EmailClosingHTML, StringStreamType.HTMLFormat);
                    }));
                    VirtualHTMLControl.Invoke(new Action(() =>
                    {
                        VirtualHTMLControl.Save(out viewPlainClose, StringStreamType.PlainText, Settings);
                    }));
                    VirtualHTMLControl.Invoke(new Action(() =>
                    {
                        VirtualHTMLControl.Save(out viewHtmlClose, StringStreamType.HTMLFormat, Settings);
                    }));


                    // Disposing here makes the next access to `VirtualHTMLControl`, including the
                    // second pass, create a new control.
                    VirtualHTMLControl.Dispose();

                    myTemplate.EmailBody = viewPlain;
                    myTemplate.EmailBodyHTML = viewHtml;
                    myTemplate.EmailClosing = viewPlainClose;
                    myTemplate.EmailClosingHTML = viewHtmlClose;

                    // Saves through the manager that produced the template, so the converted views
                    // are written back along with it.
                    myManager.Save();

                    
                }
                catch (Exception)
                {}
                
                
            }

            // A failed pass leaves the template fields as they were, and the loop moves on to its
            // next pass.
            return myTemplate;
        }

        private EmailTemplateManager GetManager(ScheduleItem myEvent)
        {
            return new EmailTemplateManager(myEvent.CompanyID, EmailTemplateManager.TemplateType.StandardWithClosing);
        }
        private EmailTemplate GetTemplate(EmailTemplateManager myTemplateManager, TemplateTypes myType)
        {
            // `First` throws when the company has no template of this type; `SendServiceEmails`
            // catches that as a failed email.
            return myTemplateManager.Where(x => x.StandardTemplateID == myType).First();
        }

        /// <summary>
        /// Generates the email for the item's contact using the given template type and its
        /// schedule ID, then fills the hub message. It also writes a log row with the HTML body,
        /// the sender and a to/subject snippet.
        /// </summary>
        private NotificationHubService.EmailMessage GenerateServiceMessage(ScheduleItem myEvent, TemplateTypes myType, string email)
        {
            TemplateData myData = new TemplateData();
            myData.Add("schedule_id", myEvent.ScheduleID);

            ITemplate generate = TemplateGeneratorManager.CreateEmail(myEvent.ContactID, "contact_id", myType, myData, false);
            NotificationHubService.EmailMessage myMessage = new NotificationHubService.EmailMessage();
            myMessage.From = generate.EmailFrom;
            myMessage.FromDisplay = generate.EmailFromDisplay;
            myMessage.Subject = generate.Subject;
            myMessage.TextBody = generate.TextBody;
            myMessage.HtmlBody = generate.HTMLBody;
            myMessage.UseHtmlBody = useHtmlBody;
            myMessage.ID = Guid.NewGuid().ToString("N");
            // `overrideEmail` starts out empty, so the contact's address is used unless that field
            // is given a value.
            if (overrideEmail.Length > 0)
            {
                myMessage.To = overrideEmail;
            }
            else
            {
                myMessage.To = email;
            }

            string log = string.Format("<to>{0}</to>" +
                                      "<subject>{1}</subject>", myMessage.To, myMessage.Subject);
            myReminder.AddLog(myEvent.ScheduleID, -1, myEvent.ReminderNum, myMessage.HtmlBody, generate.EmailFrom, log);

            return myMessage;
        }

        /// <summary>
        /// Reminder number 1 maps to `AutoEmail1`, 2 to `AutoEmail2`, and any other value,
        /// including 3, to `AutoEmail3`.
        /// </summary>
        private TemplateTypes GetTemplateType(ScheduleItem myEvent)
        {
            TemplateTypes myType = TemplateTypes.AutoEmail1;
            switch (myEvent.ReminderNum)
            {
                case 1:
                    myType = TemplateTypes.AutoEmail1;
                    break;
                case 2:
                    myType = TemplateTypes.AutoEmail2;
                    break;
                default:
                    myType = TemplateTypes.AutoEmail3;
                    break;
            }

            if (testing)
            {
                Console.WriteLine("Starting Email");

            }

            return myType;
        }

        #endregion
        
    }
    #endregion

}
