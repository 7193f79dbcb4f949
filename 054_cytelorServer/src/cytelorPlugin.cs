/*
 * A host plug-in, reached across AppDomains as a MarshalByRefObject, that runs the management
 * service behind a WCF maintenance host and an auto-updater, and raises lifecycle events to the
 * host. Startup first stops everything, then opens the host, starts the management service,
 * deletes an old assembly copy and starts the updater. Update requests arrive through
 * cytelorStartUp.PerformUpdate. SetUpdateVersion keeps the highest version asked for, and
 * CheckForUpdate compares it with the running version and starts at most one update. Shutdown
 * records its reason, and Unload reads it to decide whether to unload the plug-in's domain.
 */
using cytelor.Server.Management;
using otAULib;
using otAULib.OTUpdate;
using System;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.ServiceModel;
using System.ServiceModel.Discovery;
using System.ServiceModel.Description;
using System.Threading.Tasks;
using System.Net;
using System.Security.Principal;
using ChildProcesses;
using cytelor.ManagementContract;
using otSvcShared;
using otSvcShared.Helpers;

namespace cytelor.Server
{
    [Serializable]
    public class cytelorPlugin : MarshalByRefObject, IotServiceHostPlugin, ILive
    {
        public event StartupCompleteHandler StartupComplete;
        public event StartupFailedHandler StartupFailed;
        public event ServicePausedHandler Paused;
        public event ResumedHandler Resumed;
        public event ResumeFailedHandler ResumeFailed;
        public event ErrorEncounteredHandler ErrorEncountered;
        public event ShutdownCompleteHandler ShutdownComplete;
        public event InfoMessageHandler InfoMessage;

        /// <summary>The service host asks the update service for the plug-in by this name.</summary>
        public string ServiceName { get { return "cytelor"; } }

        /// <summary>
        /// Holds one of the AssemblyManager STATE_ values.
        /// </summary>
        public int State { get; private set; }
        /// <summary>
        /// The open maintenance host. It is set only after Open succeeds and cleared only after a
        /// successful close.
        /// </summary>
        ServiceHost MaintenanceHosts;

        private AULib autoUpdate
        {
            get;
            set;
        }

        private Version PotentialUpdateVersion
        {
            get;
            set;
        }

        /// <summary>
        /// Set when an update starts, and cleared only when the requested version is not found, so
        /// later checks return early.
        /// </summary>
        bool isUpdating = false;
        /// <summary>
        /// Written by Shutdown and read by Unload.
        /// </summary>
        int shutdownReason;

        cytelor.Server.Management.ManagementService mService;

        /// <summary>
        /// Log, error and update requests from the static cytelorStartUp events are routed here.
        /// One management service instance is kept across every start and stop cycle.
        /// </summary>
        public cytelorPlugin()
        {
            cytelorStartUp.PostLog += new cytelorStartUp.Log(PostLog);
            cytelorStartUp.PostError += new cytelorStartUp.Error(PostError);
            cytelorStartUp.PerformUpdate += new cytelorStartUp.Update(TryToDoUpdate);
            mService = new cytelor.Server.Management.ManagementService();
        }

        /// <summary>
        /// Delegates compare equal by target and method, so these new instances remove the handlers
        /// added in the constructor.
        /// </summary>
        ~cytelorPlugin()
        {
            cytelorStartUp.PostLog -= new cytelorStartUp.Log(PostLog);
            cytelorStartUp.PostError -= new cytelorStartUp.Error(PostError);
            cytelorStartUp.PerformUpdate -= new cytelorStartUp.Update(TryToDoUpdate);
        }

        ///
        /// This is called when the service actually needs to start. Below code kind
        /// of does what you would expect to for starting your service.
        ///
        public void StartService()
        {

            // Stopping first means a repeated start does not open a second host. The null checks
            // in StopWCFHost and StopAutoUpdater let this run before anything has started.
            StopService();

            try
            {
                StartWCFHost();
                mService.StartService();

                //remove old copy of service
                Assembly a = Assembly.GetExecutingAssembly();
                try
                {
                    // A failed delete, for example of a file in use, is only logged, and startup
                    // continues.
                    File.Delete(Path.Combine(Path.GetDirectoryName(a.Location), "cytelor.server.dll"));
                }
                catch(Exception ex)
                {
                    PostLog(ex.ToString());
                }

                StartAutoUpdater();
            }
            catch (Exception ex)
            {
                // Exceptions are only logged. The state is set and StartupComplete raised whether
                // or not the steps above succeeded.
                PostError(ex);
            }

            State = AssemblyManager.STATE_RUNNING;
            if (StartupComplete != null) StartupComplete(this);
        }

        public void PauseService()
        {
            // Pausing tears everything down just as stopping does.
            StopService();
            State = AssemblyManager.STATE_PAUSED;
            if (Paused != null) Paused(this);
        }

        /// <summary>The plug-in takes no data from the host.</summary>
        public void PostData(string data)
        {
        }

        /// <summary>
        /// The host leaves the plug-in's AppDomain to it: unloaded once this call has returned, unless the host is
        /// exiting (the domain then ends with the process; an unload still running at the exit keeps Mono's process).
        /// </summary>
        public void Unload()
        {
            if (shutdownReason == AssemblyManager.SHUTDOWN_USER || shutdownReason == AssemblyManager.SHUTDOWN_OS)
                return;
            // The unload is queued on a pool thread so that this call can return first. Unloading
            // the current domain from a thread running inside it would abort that thread.
            System.Threading.ThreadPool.QueueUserWorkItem(_ => AppDomain.Unload(AppDomain.CurrentDomain));
        }

        public override object InitializeLifetimeService()
        {
            // A null lease keeps the remoting proxy from expiring while the host holds it.
            return null;
        }


        ///
        /// Inverse of the above
        ///
        public void StopService()
        {
            mService.StopService();
            StopWCFHost();
            StopAutoUpdater();
        }

        public void StartAutoUpdater()
        {
            FileVersionInfo otInfo = FileVersionInfo.GetVersionInfo(Path.Combine(Path.GetDirectoryName(AppDomain.CurrentDomain.BaseDirectory), "otp_qnil.dll"));
            string version = string.Format("{0}.{1}.{2}", otInfo.FileMajorPart, otInfo.FileMinorPart, otInfo.FileBuildPart);

            // CheckForUpdate and StopAndWait are handed to the updater as callbacks.
            this.autoUpdate = new AULib("cytelor2",version, "PelriNor Cytelor Service", this.CheckForUpdate, StopAndWait);
        }

        public void StopAutoUpdater()
        {
            if(this.autoUpdate != null)
                this.autoUpdate.ShutdownUpdateThread();

            // Clearing the reference makes a repeated stop harmless.
            this.autoUpdate = null;
        }

        public void StopAndWait()
        {
            // Only the services and the host stop here; the updater keeps running.
            mService.StopServicesAndWait();
            StopWCFHost();
        }

        public void RestartService()
        {
            // The host is closed while the management service restarts, so no calls arrive partway
            // through.
            StopWCFHost();

            mService.RestartService();

            StartWCFHost();
        }

        private void StartWCFHost()
        {
            // The announcement behavior is attached before Open, because it is only read when the
            // host opens.
            ServiceHost maintenanceHost = WCFExtensions.AddAnnouncmentService(WCFExtensions.CreateServiceHost(WCFUris.ManagementServiceURI(LocalHostName()), typeof(cytelor.Server.Management.ManagementService), typeof(cytelor.ManagementContract.IManagementService)));
            try
            {
                maintenanceHost.Open();
                PostLog("Maintenance Host Opened");
                MaintenanceHosts = maintenanceHost;
            }
            catch (Exception ex)
            {
                // Each retry builds a new host and tries again after 10 seconds, repeating until
                // Open succeeds.
                PostLog(string.Format("Could not open WCF IManagementService binding on: {0}, You may need to run the service under a higher user credentials. Retrying in 10 seconds : \r\n{1}", LocalHostName(), ex.ToString()));

                Task.Factory.StartNew(new Action(() =>
                {
                    System.Threading.Thread.Sleep(10000);
                    this.StartWCFHost();
                }));
            }

        }

        private void StopWCFHost()
        {
            if (MaintenanceHosts != null)
            {
                PostLog("Closing management host: Current State - " + MaintenanceHosts.State);
                try
                {
                    // Callback channels are closed before the host so that connected clients are
                    // released. Abort after Close discards whatever the close left behind.
                    cytelor.Server.Management.ManagementService.CloseCallbackChannels();
                    MaintenanceHosts.Close();
                    MaintenanceHosts.Abort();
                    PostLog("Closing management host: Current State - " + MaintenanceHosts.State);
                    MaintenanceHosts = null;
                }
                catch (Exception ex)
                {
                    // If closing throws, the field stays set, so the next stop tries again.
                    PostLog("Failed to close host : {0}", ex.ToString());
                }

            }
        }

        public void Shutdown(int reason)
        {
            shutdownReason = reason;
            // The host is closed at most once across these two calls, because StopWCFHost checks
            // for null.
            this.StopAndWait();
            this.StopService();
            State = AssemblyManager.STATE_SHUTDOWN;
            if (ShutdownComplete != null) ShutdownComplete(this, reason);
        }
        private void PostLog(string message, params object[] args)
        {
            string data = "";
            // Formatting happens only when arguments are given, so text containing braces, such as
            // exception output, is written as it is.
            if (args.Length > 0)
                data = string.Format(message, args);
            else
                data = message;

            Console.WriteLine(data);
            cytelor.Server.Management.ManagementService.Log(data, "");
        }

        private void PostError(Exception ex, bool fatal = false)
        {
            // Errors are tagged "[Error]" unless fatal is passed as true.
            string tagline = fatal == true ? "[FATAL ERROR] " : "[Error] ";
            string data = tagline + ex.ToString();
            Console.WriteLine(data);
            cytelor.Server.Management.ManagementService.Log(data, "");
        }

        void TryToDoUpdate(string version)
        {
            this.SetUpdateVersion(version);
        }

        /// <summary>The management service's host name: the ManagementHost setting, else this computer's name.</summary>
        static string LocalHostName()
        {
            return LinqLayer.RegistrySettings.GetRegistryValue("ManagementHost", Dns.GetHostName());
        }

        private void SetUpdateVersion(string version)
        {
            // A string that is not a version makes this throw. For example, with 2.3.4 on record,
            // "2.3.5" is stored and checked, while "2.3.1" is ignored.
            Version newVersion = new Version(version);

            if (this.PotentialUpdateVersion == null || newVersion > this.PotentialUpdateVersion)
            {
                this.PotentialUpdateVersion = newVersion;
                CheckForUpdate(autoUpdate);
            }
        }

        private void CheckForUpdate(AULib lib)
        {
            // An update already under way blocks every further check.
            if (isUpdating)
                return;

            if (PotentialUpdateVersion != null)
            {
                Version curVersion = new Version(lib.appVersion);
                Version updateVersion = PotentialUpdateVersion;

                // Versions compare part by part, so 2.10.0 is newer than 2.9.0.
                if (curVersion < updateVersion)
                {
                    // The flag is set before the request so that a check arriving during the
                    // update backs off.
                    isUpdating = true;
                    UpdateInfo upd = lib.GetSpecificVersion(PotentialUpdateVersion.ToString());

                    if (upd != null)
                        lib.DoUpdate(upd);
                    else
                        isUpdating = false;
                }
            }
        }

    }
}
