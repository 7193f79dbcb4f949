/*
 * Hosts the server's Ninject kernel and the lifetime of its Portal Hub. The constructor loads the
 * modules in dependency order and starts a thread that reports the database version every five
 * minutes. InitializeHub creates the hub, stopping job dispatch while the hub's handlers are
 * registered and it opens, and then starts a thread that reopens the hub connection at 02:00 local
 * time the next day and every 24 hours after that. Both threads wait on stopEvent, so Dispose ends
 * them together and then shuts down the worker queue, the kernel and the hub.
 */
using System;
using System.Data;
using System.Diagnostics;
using System.Reflection;
using System.Threading;
using Common.Logging;
using Ninject;
using Ninject.Extensions.Conventions;
using Ninject.Extensions.Factory;
using Ninject.Modules;
using Ninject.Parameters;
using cytelor.Composition;
using cytelor.Data;
using cytelor.Server.Messaging;
using cytelor.Server.Messaging.WorkerQueue;
using cytelor.Server.Network;
using cytelor.Server.Security;

namespace cytelor.Server
{
    public class ServerManager : MarshalByRefObject, IServerManager, IDisposable
    {
        private readonly IKernel kernel;
        private readonly IWorkerQueue workerQueue;
        private readonly ILog logger;
        /// <summary>
        /// Set by the first unhandled exception, so the event-log write and Dispose happen only
        /// once.
        /// </summary>
        private bool restartRequested = false;
        /// <summary>
        /// Shared stop signal. Once it is set, every WaitOne in the two threads returns true and
        /// the loops exit.
        /// </summary>
        private readonly ManualResetEvent stopEvent = new ManualResetEvent(false);

        public PortalHub Hub { get; set; }

        /// <summary>
        /// The chained constructor, including all of its module loading and the start of the update
        /// thread, runs before this body sets the endpoint function and the registry value.
        /// </summary>
        public ServerManager(string sqlConnectionString, string PortalEndpoint) : 
            this(() => new System.Data.SqlClient.SqlConnection(sqlConnectionString))
        {
            //Before any programs interact with PortalConfig, we need to override it's method calls here.
            //In this case, we're using these values in Utility.HttpClient.cs
            PortalConfig.PortalEndpointFunc = () => PortalEndpoint;

            //Write the PortalEndpoint to the normal registry
            LinqLayer.RegistrySettings.SetRegistryValue("PortalEndpoint", PortalEndpoint);
        }

        public ServerManager(Func<IDbConnection> connectionFactory)
        {
            restartRequested = false;
            // Do this here since AppDomain won't work in PolicyMail.cs
            InterprocessDelegate.DelegateAction = Program.LogMessage;

            // Extensions are not loaded automatically; FuncModule below is loaded by hand instead.
            kernel = new StandardKernel(new NinjectSettings { LoadExtensions = false });

            // Core load must happen before extensions can be used (like conventions, factory, etc...)
            kernel.Load(new FuncModule());
            // MainModule supplies the logger factory and the connection factory that everything
            // resolved later depends on.
            kernel.Load(new MainModule(connectionFactory));

            // Starts the version thread at this point. It resolves IDbService only when the thread
            // runs.
            UpdateChecker();

            logger = kernel.Get<ILoggerFactoryAdapter>().GetLogger(GetType());
            logger.Info("Main Module Kernel Loaded...");

            kernel.Load(new MappingModule(new[] { typeof(MainModule).Assembly, Assembly.GetExecutingAssembly() }));
            logger.Info("Mapping Module Kernel Loaded...");

            // This module has convention binding, so many of the above modules must be loaded in order for it to work
            kernel.Load(new ServerModule());
            logger.Info("Server Module Kernel Loaded...");

            // The authenticator comes from the kernel after ServerModule has bound it as a
            // singleton, so HttpModule receives that same instance.
            kernel.Load(new HttpModule(kernel.Get<IApiAuthenticator>()));
            logger.Info("Http Module Kernel Loaded...");

            AppDomain.CurrentDomain.UnhandledException += CurrentDomain_UnhandledException;
            workerQueue = kernel.Get<IWorkerQueue>();
        }

        private void CurrentDomain_UnhandledException(object sender, UnhandledExceptionEventArgs e)
        {
            // Later unhandled exceptions do not dispose again; they just hold their thread for 10
            // seconds.
            if (restartRequested == true)
            {
                Thread.Sleep(10000);
                return;
            }
            else
            {
                restartRequested = true;
                AppDomain myapp = (AppDomain)sender;
                // The message records the domain's friendly name, the local time and the full
                // exception text.
                string sInfoMsg = string.Format("{0} Unhandled Exception: {1}\r\n{2}", myapp.FriendlyName, DateTime.Now, e.ExceptionObject.ToString());
                WriteToEventLog(sInfoMsg);
                Dispose();
            }
        }

        public static void WriteToEventLog(string msg)
        {
            string strLogSourceForEventLog = "PelriNor Cytelor Service";    // You can change this to your program name
            // The event source is created on first use under the Application log.
            if (!EventLog.SourceExists(strLogSourceForEventLog)) EventLog.CreateEventSource(strLogSourceForEventLog, "Application");
            EventLog.WriteEntry(strLogSourceForEventLog, msg, EventLogEntryType.Information);
        }


        public void Dispose()
        {
            // Signalling first lets the two background loops end before the kernel they use is
            // disposed.
            stopEvent.Set();
            workerQueue.JobDispatchThreadStop();
            kernel.Dispose();
            if (Hub != null)
                Hub.Dispose();
        }

        private void CreateHub()
        {
            // Does nothing once a hub exists, so a second call creates no second hub.
            if (Hub == null)
            {
                // Job dispatch is paused while the hub is built and opened, and it is restarted
                // only after Open returns.
                if (workerQueue.CurrentlyWorkingOnJobs == true)
                    workerQueue.JobDispatchThreadStop();

                logger.Info("Starting Hub...");

                Hub = kernel.Get<PortalHub>();
                // Registration order is dispatch order. The first handler to accept a message ends
                // the search.
                Hub.QueueHandlers.Add(kernel.Get<ScheduleRequestQueueHandler>());
                Hub.QueueHandlers.Add(kernel.Get<EmailRequestQueueHandler>());
                Hub.QueueHandlers.Add(kernel.Get<PortalNotificationHandler>());
                Hub.QueueHandlers.Add(kernel.Get<JobRequestHandler>());
                Hub.QueueHandlers.Add(kernel.Get<APXQueueHandler>());
                Hub.QueueHandlers.Add(kernel.Get<PaymentQueueHandler>());
                Hub.MessageHandlers.Add(kernel.Get<SignalRMessageHandler>());
                Hub.MessageHandlers.Add(kernel.Get<ScheduleRefreshMessageHandler>());
                Hub.Open();
                logger.Info("Hub connected at: " + Hub.CurrentEndpoint.ToString());

                workerQueue.JobDispatchThreadStart();
            }
        }

        public void InitializeHub()
        {
            bool firstRun = true;
            CreateHub();
            
            // Example: at 15:30 the first wait runs until 02:00 tomorrow, 10h30m away. At 01:00 it
            // also targets 02:00 tomorrow, 25 hours away, because the day is always moved forward.
            // Every wait after that is 24 hours.
            var t = new Thread(() =>
            {
                while (true)
                {
                    if (firstRun)
                    {
                        firstRun = false;
                        DateTime now = DateTime.Now; //server presumably in eastern time zone
                        DateTime requestedTime = new DateTime(now.Year, now.Month, now.Day, 2, 0, 0).AddDays(1);
                        var ts = requestedTime - now; //time away from now
                        logger.Info(String.Format("New connection will be obtained at {0}", requestedTime.ToString()));
                        if (stopEvent.WaitOne(ts)) return;
                    }
                    else
                    {
                        if (stopEvent.WaitOne(TimeSpan.FromHours(24))) return;
                    }
                    logger.Info("Obtaining new Portal Hub connection...");
                    bool tryHubReconnect = true;
                    // Retries Close followed by Open every 30 seconds until one attempt succeeds
                    // or stopEvent is set.
                    while (tryHubReconnect)
                    {
                        try
                        {
                            Hub.Close();
                            Hub.Open();
                            tryHubReconnect = false;
                        }
                        catch (Exception e)
                        {
                            logger.Error("Could not reconnect to service bus... Retrying in 30 seconds...", e);
                            if (stopEvent.WaitOne(TimeSpan.FromSeconds(30))) return;
                        }
                    }
                    logger.Info("New Portal Hub connection obtained.");
                }
            }) { Name = "Portal Hub Initialization Monitor", IsBackground = true };
            t.Start();
        }

        //Currently just checks the DB version, but this could be expanded in the future.
        public void UpdateChecker()
        {
            // Reports the highest fldProgramVersion every five minutes. A failure is logged, and
            // the loop carries on. The thread is a background thread that ends on Dispose.
            var t = new Thread(() =>
            {
                // Every pass resolves IDbService again and reports the highest fldProgramVersion
                // in tblDBVersion. A failure logs a message and the loop waits for the next
                // five-minute tick.
                while (true)
                {
                    try
                    {
                        IDbService db = kernel.Get<IDbService>();
                        string programVersion = db.Lookup<string>("max(fldProgramVersion)", "tblDBVersion");
                        Program.LogMessage("Info", "Current Program Version for AutoUpdater: " + programVersion);
                        Program.PostDatabaseUpdatedNotification(programVersion);
                    }
                    catch(Exception) { Program.LogMessage("Info", "Could not retrieve dbversion"); }
                    if (stopEvent.WaitOne(TimeSpan.FromMinutes(5))) return;
                }
            }) { Name = "DBUpdate Checker Thread", IsBackground = true };
            t.Start();
        }
    }
}
