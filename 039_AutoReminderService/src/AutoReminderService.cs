/*
 * Installs and runs a Windows service that drives an AutoEngine on a background task. The
 * installer registers the service to run as LocalSystem with automatic start. After install it
 * creates an event log source and starts the service, and on commit it turns on desktop
 * interaction through WMI. The service builds one engine in its constructor and shares the
 * ManualResetEvent mre with it. OnStart launches the engine task on a first run and otherwise
 * resumes it; pause and stop set StopRequest and reset mre, and stop also sets StopSignal,
 * releases mre and waits for the task to end.
 */
using AutoReminderEngine.Classes;
using System;
using System.Diagnostics;
using System.Management;
using System.ServiceProcess;
using System.Threading;
using System.Threading.Tasks;
using System.Timers;
using otAULib;

namespace AutoReminderService
{
    [System.ComponentModel.RunInstaller(true)]
    public class ProjectInstaller : System.Configuration.Install.Installer
    {
        private ServiceProcessInstaller serviceProcessInstaller1;
        private ServiceInstaller serviceInstaller1;
        private System.ComponentModel.IContainer components = null;

        public ProjectInstaller()
        {
            InitializeComponent();
        }
        private void serviceInstaller1_AfterInstall(object sender,
System.Configuration.Install.InstallEventArgs e)
        {
            // Start the service once it's been installed.
            string srcName = "WorkSpace AutoReminder";
            if (!EventLog.SourceExists(srcName))
                EventLog.CreateEventSource(srcName, "Application");

            // ServiceController accepts a service name or a display name; this string matches the
            // DisplayName set in InitializeComponent.
            using (ServiceController ctrl = new
ServiceController("WorkSpace Reminders"))
            {
                ctrl.Start();
            }
        }
        private void serviceInstaller1_Committed(object sender,
System.Configuration.Install.InstallEventArgs e)
        {
            ConnectionOptions oConn = new ConnectionOptions();
            oConn.Impersonation = ImpersonationLevel.Impersonate;
            ManagementScope oMs = new ManagementScope("root\\CIMV2", oConn);
            oMs.Connect();
            // The WMI path selects the Win32_Service instance by the installer's ServiceName; only
            // DesktopInteract is set among the Change parameters.
            ManagementObject service = new ManagementObject
(@"Win32_Service.Name='" + serviceInstaller1.ServiceName + "'");
            ManagementBaseObject inputParameters =
service.GetMethodParameters("Change");
            inputParameters["DesktopInteract"] = true;
            ManagementBaseObject output = service.InvokeMethod("Change",
inputParameters, null);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.serviceProcessInstaller1 = new ServiceProcessInstaller();
            this.serviceInstaller1 = new ServiceInstaller();
            this.serviceProcessInstaller1.Account = ServiceAccount.LocalSystem;
            this.serviceProcessInstaller1.Password = null;
            this.serviceProcessInstaller1.Username = null;
            this.serviceInstaller1.Description = "Manages the reminders that need to be sent out from WorkSpace";
            this.serviceInstaller1.DisplayName = "WorkSpace Reminders";
            this.serviceInstaller1.ServiceName = "WorkSpaceReminders";
            this.serviceInstaller1.StartType = ServiceStartMode.Automatic;
            this.serviceInstaller1.Committed += new System.Configuration.Install.InstallEventHandler(this.serviceInstaller1_Committed);
            this.serviceInstaller1.AfterInstall += new System.Configuration.Install.InstallEventHandler(this.serviceInstaller1_AfterInstall);
            this.Installers.AddRange(new System.Configuration.Install.Installer[] {
                this.serviceProcessInstaller1,
                this.serviceInstaller1});
        }
    }

    public enum ServiceStatus
    {
        Stopped,
        Paused
    };

    /// <summary>
    /// Class definition of a Windows Service
    /// </summary>
    public class AutoReminderService : ServiceBase
    {
        private AutoEngine myEngine;
        private EventLog myLog;
        private ManualResetEvent mre = new ManualResetEvent(false);
        private Task myTask;
        /// <summary>
        /// Chooses whether OnStart creates a new engine task or resumes the existing one; OnStop
        /// sets it back to true once the task has finished.
        /// </summary>
        private bool firstRun = true;
        private System.ComponentModel.IContainer components = null;

        public AutoReminderService()
        {
            InitializeComponent();
            this.ServiceName = "WorkSpace AutoReminder";

            if (!EventLog.SourceExists(this.ServiceName))
                EventLog.CreateEventSource(this.ServiceName, "Application");

            myLog = new EventLog();
            myLog.Source = this.ServiceName;
            myLog.WriteEntry(string.Format("Service Initialized: {0}",
DateTime.Now.ToString()), EventLogEntryType.SuccessAudit, 0);

            TimeSpan mySpan = new TimeSpan(0, 0, 1);
            // mre is the same event that HaltService resets and that OnStart and OnStop set, so it
            // is the channel for pausing and resuming the engine.
            myEngine = new AutoEngine(mySpan, DateTime.Now, mre, false, true);
            myEngine.MyLog = myLog;
        }

        protected override void OnStart(string[] args)
        {
            myLog.WriteEntry(string.Format("Service Started: {0}",
DateTime.Now.ToString()), EventLogEntryType.SuccessAudit, 0);

            if (firstRun)
            {
                myTask = Task.Factory.StartNew(() => myEngine.Start());
                firstRun = false;
            }
            else
            {
                // StopRequest is cleared before mre is set, so the engine already sees no pending
                // stop when the event is released.
                myEngine.StopRequest = false;
                mre.Set();
            }
        }

        protected override void OnPause()
        {
            HaltService(ServiceStatus.Paused);
        }

        protected override void OnStop()
        {
            HaltService(ServiceStatus.Stopped);

            // StopSignal is set before mre.Set, so an engine released from the event already sees
            // it; myTask.Wait then blocks until myEngine.Start returns.
            myEngine.StopSignal = true;
            mre.Set();
            myTask.Wait();
            myTask.Dispose();
            // A later OnStart starts a new task on the same engine instance.
            firstRun = true;
        }

        private void HaltService(ServiceStatus myStatus)
        {
            // {1} takes the status name and {0} the time, giving for example "Service Paused: "
            // followed by the current time.
            myLog.WriteEntry(string.Format("Service {1}: {0}", DateTime.Now.ToString(), myStatus.ToString()), EventLogEntryType.Warning, 0);
            myEngine.StopRequest = true;
            // mre stays unsignaled until OnStart or OnStop sets it.
            mre.Reset();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            this.ServiceName = "Service1";
        }
    }
}
