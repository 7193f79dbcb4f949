/*
 * Formats log text with lowercase application, category and event-type tags plus a 12-hour
 * timestamp, then routes it by severity. Every message raises InfoLogged on the caller's thread
 * and is queued for PipeClient. Messages sent to the log also go to the Windows Application event
 * log. Errors that carry an exception are also posted to a remote SOAP error-report service, whose
 * binding and address come from the MessageProxyUrl app setting and whose company name is looked
 * up once through SqlHelpers and cached. Failures while writing the event log or posting a report
 * are swallowed or rerouted, so those steps do not throw to the caller.
 */
using Microsoft.Win32;
using otSvcShared.MessageProxy;
using System;
using System.Diagnostics;
using System.Threading.Tasks;

namespace otSvcShared.Helpers
{
    public class Log
    {
        public enum App
        {
            PelriNorPro,
            Aimi,
            QuickBooks,
            Outlook,
            SelrirexSync,
            Excel,
            ProFile,
            Xero,
            Demandforce,
            DatabaseMaintenance,
            BackupUtility,
            ServiceHost,
            PrintToOtp,
            PrintDriverInstaller,
            cytelor
        }

        public enum Category
        {
            Core,
            Network,
            Stream,
            FileSystem,
            Database,
            Data,
            Form,
            Control,
            ComboBox,
            Button,
            TextBox,
            RichTextBox,
            SmartCombo,
            RichTextEditor,
            MultiColumnListBox,
            ListBox,
            Schedule,
            MonthCalendar,
            Queue,
            Performance,
            Service
        }

        public enum EventType
        {
            None,
            // General Messages
            Idle,
            Running,
            Faulted,
            Exception,

            // Network Messages
            Sending,
            Sent,
            Receiving,
            Received,
            Waiting,
            Processing,

            // User Interface Messages
            Showing,
            Shown,
            Closing,
            Closed,

            // Data Messages
            Adding,
            Added,
            Removing,
            Removed,
            Finished,
            Fetching,
            Fetched,
            TraceStart,
            TraceFinish,
            Starting,
            Pausing,
            Resuming,
            Stopping,
            Updating
        }
        public delegate void InfoLoggedHandler(string message, EventLogEntryType type);
        public static event InfoLoggedHandler InfoLogged;
        /// <summary>
        /// Empty means not yet looked up; CompanyName fills it on first read and keeps whatever
        /// that read produced.
        /// </summary>
        private static string _companyName = "";

        #region props
        private static string CompanyName
        {
            get
            {
                // Only the first read touches the database; later reads return the cached value,
                // including the fallback text.
                if (_companyName == string.Empty)
                {
                    try
                    {
                        _companyName = (string)otSvcShared.Helpers.SqlHelpers.DLookup("fldCompanyName", "tblMyCompanyInfo", "");
                    }
                    catch (Exception)
                    {
                        // Any lookup failure, such as no local instance being found, gives for
                        // example "[NotAvailable]-PC01" on a machine named PC01.
                        _companyName = string.Format("[NotAvailable]-{0}", Environment.GetEnvironmentVariable("COMPUTERNAME"));
                    }
                }
                return _companyName;
            }
        }
        #endregion


        #region apis
        /// <summary>
        /// Writes to the event log and posts an error report.
        /// </summary>
        public static void Error(App application, Category cat, System.Exception ex)
        {
            // Produces text such as "[excel][database][exception]-[MM-dd-yyyy hh:mm:ss AM/PM] : "
            // followed by the full exception text with its stack trace.
            var info = string.Format("[{0}][{1}][{2}]-[{3}] : {4}"
                                   , Desc(application)
                                   , Desc(cat)
                                   , Desc(EventType.Exception)
                                   , DateTime.Now.ToString("MM-dd-yyyy hh:mm:ss tt")
                                   , ex.ToString());
            // The string argument selects the private Error(string), which only writes the log;
            // the exception itself is reported on the next line.
            Log.Error(info);
            PostErrorReport(ex);
        }
        /// <summary>
        /// Same format as the exception overload, but it only logs the text and posts no error
        /// report.
        /// </summary>
        public static void Error(App application, Category cat, System.String ex)
        {
            var info = string.Format("[{0}][{1}][{2}]-[{3}] : {4}"
                                   , Desc(application)
                                   , Desc(cat)
                                   , Desc(EventType.Exception)
                                   , DateTime.Now.ToString("MM-dd-yyyy hh:mm:ss tt")
                                   , ex);
            Log.Error(info);
        }
        /// <summary>
        /// consoleOnly defaults to true, so the message reaches only InfoLogged subscribers and the
        /// pipe unless the caller passes false to also write the event log.
        /// </summary>
        public static void Info(App application, Category cat, EventType typ, string info, bool consoleOnly = true)
        {
            var message = string.Format("[{0}][{1}][{2}]-[{3}] : {4}"
                                      , Desc(application)
                                      , Desc(cat)
                                      , Desc(typ)
                                      , DateTime.Now.ToString("MM-dd-yyyy hh:mm:ss tt")
                                      , info);
            Log.Info(message, consoleOnly);
        }
        /// <summary>
        /// Mirrors Info, but with the Warning entry type.
        /// </summary>
        public static void Warning(App application, Category cat, EventType typ, string warning, bool consoleOnly = true)
        {
            var message = string.Format("[{0}][{1}][{2}]-[{3}] : {4}"
                                      , Desc(application)
                                      , Desc(cat)
                                      , Desc(typ)
                                      , DateTime.Now.ToString("MM-dd-yyyy hh:mm:ss tt")
                                      , warning);
            Log.Warning(message, consoleOnly);
        }
        #endregion


        #region helpers
        /// <summary>
        /// Each Desc overload lowercases the enum member name, so Category.FileSystem becomes
        /// "filesystem".
        /// </summary>
        private static string Desc(App a)
        {
            return Enum.GetName(typeof(App), a).ToLower();
        }
        private static string Desc(Category c)
        {
            return Enum.GetName(typeof(Category), c).ToLower();
        }
        private static string Desc(EventType t)
        {
            return Enum.GetName(typeof(EventType), t).ToLower();
        }

        private static void Error(string ex)
        {
            WriteToLog(ex, EventLogEntryType.Error);
        }
        /// <summary>
        /// Writes the full exception text to the log, then sends the same exception as an error
        /// report.
        /// </summary>
        private static void Error(System.Exception ex)
        {
            WriteToLog(ex.ToString(), EventLogEntryType.Error);
            PostErrorReport(ex);
        }
        /// <summary>
        /// Transport security for an HTTPS endpoint (a plain HTTP one set in MessageProxyUrl gets
        /// none); message credential settings have no effect in this mode.
        /// </summary>
        private static System.ServiceModel.Channels.Binding GetBinding()
        {
            System.ServiceModel.BasicHttpBinding result = new System.ServiceModel.BasicHttpBinding();
            result.Name = "MessageProxySoap";
            result.Security.Transport.ClientCredentialType = System.ServiceModel.HttpClientCredentialType.None;
            result.CloseTimeout = System.TimeSpan.FromMinutes(1);
            result.OpenTimeout = System.TimeSpan.FromMinutes(1);
            result.ReceiveTimeout = System.TimeSpan.FromMinutes(10);
            result.AllowCookies = false;
            result.BypassProxyOnLocal = false;
            result.HostNameComparisonMode = System.ServiceModel.HostNameComparisonMode.StrongWildcard;
            // Replies larger than 524288 bytes (512 KB) are rejected by this client, and the
            // buffer pool may hold up to 1048576 bytes.
            result.MaxBufferSize = 524288;
            result.MaxReceivedMessageSize = 524288;
            result.MaxBufferPoolSize = 1048576;
            result.MessageEncoding = System.ServiceModel.WSMessageEncoding.Text;
            result.TextEncoding = System.Text.Encoding.UTF8;
            result.TransferMode = System.ServiceModel.TransferMode.Buffered;
            // Reader quotas apply to received XML: nesting depth at most 12 and single strings at
            // most 8192 characters.
            result.ReaderQuotas.MaxDepth = 12;
            result.ReaderQuotas.MaxStringContentLength = 8192;
            result.ReaderQuotas.MaxArrayLength = 16384;
            result.ReaderQuotas.MaxBytesPerRead = 4096;
            result.ReaderQuotas.MaxNameTableCharCount = 16384;
            // GetEndpoint is read again here, so the security mode matches the client's address as
            // long as the setting does not change between the two calls.
            result.Security.Mode = GetEndpoint().Uri.Scheme == Uri.UriSchemeHttps ? System.ServiceModel.BasicHttpSecurityMode.Transport : System.ServiceModel.BasicHttpSecurityMode.None;
            result.Security.Transport.ClientCredentialType = System.ServiceModel.HttpClientCredentialType.None;
            result.Security.Transport.ProxyCredentialType = System.ServiceModel.HttpProxyCredentialType.None;
            result.Security.Transport.Realm = "";
            result.Security.Message.ClientCredentialType = System.ServiceModel.BasicHttpMessageCredentialType.UserName;
            result.Security.Message.AlgorithmSuite = System.ServiceModel.Security.SecurityAlgorithmSuite.Default;
            return result;
        }
        private static System.ServiceModel.EndpointAddress GetEndpoint()
        {
            // With no MessageProxyUrl setting, the built-in HTTPS address is used. A malformed
            // value makes the EndpointAddress constructor throw, and PostErrorReport's catch
            // absorbs that.
            return new System.ServiceModel.EndpointAddress(System.Configuration.ConfigurationManager.AppSettings["MessageProxyUrl"] ?? "https://license.vendor.example/UpdateService/MessageProxy.asmx");
        }
        /// <summary>
        /// debugOnly true sends the text only to InfoLogged and the pipe; false also writes the
        /// Application event log.
        /// </summary>
        private static void Info(string info, bool debugOnly = true)
        {
            if (debugOnly)
            {
                WriteToConsole(info, EventLogEntryType.Information);
            }
            else
            {
                WriteToLog(info, EventLogEntryType.Information);
            }
        }
        private static void PostErrorReport(System.Exception ex)
        {
            // Every failure, including an unreachable service or a bad endpoint, is swallowed so
            // that reporting never raises an error to the caller.
            try
            {
                using (otSvcShared.MessageProxy.MessageProxySoapClient c = new otSvcShared.MessageProxy.MessageProxySoapClient(GetBinding(), GetEndpoint()))
                {
                    // Reports the name and version of the assembly that contains Log, not those of
                    // the application that called it.
                    System.Reflection.AssemblyName name = System.Reflection.Assembly.GetExecutingAssembly().GetName();
                    // Machine and user names come from environment variables. Reading CompanyName
                    // here may trigger the one-time SQL lookup.
                    c.PostErrorReport(CompanyName, Environment.GetEnvironmentVariable("COMPUTERNAME"), Environment.GetEnvironmentVariable("USERNAME"), ex.GetType().ToString(), ex.Message, ex.StackTrace, name.Name, name.Version.ToString(), DateTime.Now);
                }
            }
            catch (System.Exception) { }
        }
        private static void Warning(string warning, bool consoleOnly = true)
        {
            if (consoleOnly)
            {
                WriteToConsole(warning, EventLogEntryType.Warning);
            }
            else
            {
                WriteToLog(warning, EventLogEntryType.Warning);
            }
        }
        private static void WriteToConsole(string message, EventLogEntryType type)
        {
            // Subscribers run synchronously on the logging thread, before the pipe send is queued.
            if (InfoLogged != null)
                InfoLogged(message, type);

            // The enqueue runs on a pool task, so the caller does not wait while PipeClient's
            // worker holds its queue lock; because each message has its own task, pipe order can
            // differ from call order.
            Task.Factory.StartNew(() =>
            {
                otSvcShared.Helpers.PipeClient.Send(message);
            });
        }
        private static void WriteToLog(string message, EventLogEntryType type)
        {
            if (InfoLogged != null)
                InfoLogged(message, type);

            Task.Factory.StartNew(() =>
            {
                otSvcShared.Helpers.PipeClient.Send(message);
            });

            // Creating the source usually needs administrative rights. If creating it or writing
            // the entry fails, the exception goes out as an error report instead.
            string logSource = "PelriNor Service Host";
            try
            {
                if (!System.Diagnostics.EventLog.SourceExists(logSource))
                    System.Diagnostics.EventLog.CreateEventSource(logSource, "Application");
                EventLog.WriteEntry(logSource, message, type);
            }
            catch (Exception ex)
            {
                // Reporting through PostErrorReport rather than back through WriteToLog keeps a
                // failing event log from recursing into itself.
                PostErrorReport(ex);
            }
        }
        #endregion
    }
}
