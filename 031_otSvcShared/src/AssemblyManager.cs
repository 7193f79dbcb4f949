using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Security.Cryptography;
using System.Text;
using System.Threading;
using Ionic.Zip;
using otSvcShared.AutoUpdate;
using otSvcShared.Helpers;
using System.ServiceModel;
using otSvcShared.Properties;
using System.Threading.Tasks;

namespace otSvcShared {
    /// <summary>
    /// Instantiates "Plugins" written against IotServiceHostPlugin
    /// in their own AppDomains,
    /// and manages their lifetime.
    /// </summary>
    [Serializable]
    public class AssemblyManager : MarshalByRefObject {
        /// <summary>
        /// Generic events for loaded plugin instances.
        /// </summary>
        [Serializable]
        public class InstanceInformation : MarshalByRefObject {
            /// <summary>
            /// Initializes a new instance of the <see cref="InstanceInformation"/> class.
            /// </summary>
            /// <param name="ad">ad.</param>
            /// <param name="typ">typ.</param>
            private InstanceInformation(AppDomain ad, Type typ) {
                Log.Info(Log.App.ServiceHost, Log.Category.Service, Log.EventType.Processing, string.Format("Domain Loaded for plugin '{0}'", typ.Name), true);
                Domain = ad;

                ad.DomainUnload += new EventHandler(ad_DomainUnload);
                ad.UnhandledException += new UnhandledExceptionEventHandler(ad_UnhandledException);

                var obj = ad.CreateInstanceFrom(typ.Assembly.Location, typ.FullName, false, BindingFlags.CreateInstance, null, null, null, null);
                IotServiceHostPlugin p = (IotServiceHostPlugin)obj.Unwrap();
                p.StartupComplete += new StartupCompleteHandler(instance_StartupComplete);
                p.StartupFailed += new StartupFailedHandler(instance_StartupFailed);
                p.Paused += new ServicePausedHandler(instance_Paused);
                p.Resumed += new ResumedHandler(instance_Resumed);
                p.ResumeFailed += new ResumeFailedHandler(instance_ResumeFailed);
                p.ErrorEncountered += new ErrorEncounteredHandler(instance_ErrorEncountered);
                p.ShutdownComplete += new ShutdownCompleteHandler(instance_ShutdownComplete);
                p.InfoMessage += new InfoMessageHandler(instance_InfoMessage);

                p.StartService();
                //Make it so lifetime is handled
                //in this process
                LifetimeHelper.ManageLease((MarshalByRefObject)p);

                Instance = p;
            }

            /// <summary>
            /// Lives as long as the host: the plugin's domain calls back into it.
            /// </summary>
            public override object InitializeLifetimeService() {
                return null;
            }

            /// <summary>
            /// Occurs when [domain unload].
            /// </summary>
            public event EventHandler DomainUnload;

            /// <summary>
            /// Occurs when [error encountered].
            /// </summary>
            public event ErrorEncounteredHandler ErrorEncountered;

            /// <summary>
            /// Occurs when [information message].
            /// </summary>
            public event InfoMessageHandler InfoMessage;

            /// <summary>
            /// Occurs when [paused].
            /// </summary>
            public event ServicePausedHandler Paused;

            /// <summary>
            /// Occurs when [resumed].
            /// </summary>
            public event ResumedHandler Resumed;

            /// <summary>
            /// Occurs when [resume failed].
            /// </summary>
            public event ResumeFailedHandler ResumeFailed;

            /// <summary>
            /// Occurs when [service shutdown].
            /// </summary>
            public event ShutdownCompleteHandler ShutdownComplete;

            /// <summary>
            /// Occurs when [startup complete].
            /// </summary>
            public event StartupCompleteHandler StartupComplete;

            /// <summary>
            /// Occurs when [startup failed].
            /// </summary>
            public event StartupFailedHandler StartupFailed;

            /// <summary>
            /// Occurs when [unhandled exception].
            /// </summary>
            public event UnhandledExceptionEventHandler UnhandledException;

            /// <summary>
            /// Gets the assembly.
            /// </summary>
            /// <value>The assembly.</value>
            public Assembly Assembly { get; private set; }

            /// <summary>
            /// Gets the domain.
            /// </summary>
            /// <value>The domain.</value>
            public AppDomain Domain { get; private set; }

            /// <summary>
            /// Gets the instance.
            /// </summary>
            /// <value>The instance.</value>
            public IotServiceHostPlugin Instance { get; private set; }

            /// <summary>
            /// Gets the original path.
            /// </summary>
            /// <value>The original path.</value>
            public System.IO.FileInfo OriginalPath { get; private set; }

            /// <summary>
            /// Gets the temporary path.
            /// </summary>
            /// <value>The temporary path.</value>
            public System.IO.FileInfo TempPath { get; private set; }

            /// <summary>
            /// Gets the time stamp.
            /// </summary>
            /// <value>The time stamp.</value>
            public DateTime TimeStamp { get; private set; }

            /// <summary>
            /// Gets or sets a value indicating whether this instance is shutdown.
            /// </summary>
            /// <value><c>true</c> if this instance is shutdown; otherwise, <c>false</c>.</value>
            internal bool IsShutdown { get; set; }

            /// <summary>
            /// Gets or sets a value indicating whether [needs recompile from original].
            /// </summary>
            /// <value><c>true</c> if [needs recompile from original]; otherwise, <c>false</c>.</value>
            internal bool NeedsRecompileFromOriginal { get; set; }

            /// <summary>
            /// Gets the specified f.
            /// </summary>
            /// <param name="f">The f.</param>
            /// <returns>InstanceInformation.</returns>
            public static InstanceInformation Get(System.IO.FileInfo f) {
                bool isAssembly = false;
                InstanceInformation info = null;
                try {
                    AssemblyName.GetAssemblyName(f.FullName);
                    isAssembly = true;
                } catch (BadImageFormatException) {
                    //not an assembly just skip this
                } catch (Exception) {

                }

                if (isAssembly) {
                    var temploc = GetCompilePath(f);

                    //LoadFile takes each copy as it is; LoadFrom hands back the copy first loaded under this name
                    var typ = Assembly.LoadFile(temploc.FullName).GetTypes().FirstOrDefault(x =>
                        x.IsClass && (x.IsInstanceOfType(typeof(IotServiceHostPlugin)) |
                        x.GetInterfaces().Contains(typeof(IotServiceHostPlugin))));

                    if (typ != null) {
                        try {
                            info = new InstanceInformation(AppDomain.CreateDomain(typ.Name + GetHash(f.LastWriteTime.ToString())), typ);
                            info.OriginalPath = f;
                            info.TempPath = temploc;
                            info.TimeStamp = f.LastWriteTime;
                        } catch (Exception ex) {
                            Log.Error(Log.App.ServiceHost, Log.Category.Service, ex);
                        }
                    }
                }

                return info;
            }

            /// <summary>
            /// Gets the compile path.
            /// </summary>
            /// <param name="source">The source.</param>
            /// <returns>FileInfo.</returns>
            private static System.IO.FileInfo GetCompilePath(System.IO.FileInfo source) {
                System.IO.DirectoryInfo folder =
                    new System.IO.DirectoryInfo(System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "PelriNor Pro"));

                if (!folder.Exists)
                    folder.Create();

                //one copy per plugin file and write time (plugins written in the same second kept apart)
                System.IO.FileInfo tempFile = new System.IO.FileInfo(System.IO.Path.Combine(folder.FullName, GetHash(source.FullName + source.LastWriteTime.Ticks) + ".tmp"));

                source.CopyTo(tempFile.FullName, true);

                return tempFile;
            }

            /// <summary>
            /// Gets the hash.
            /// </summary>
            /// <param name="value">The value.</param>
            /// <returns>System.String.</returns>
            private static string GetHash(string value) {
                string hash = string.Empty;
                using (SHA1 algo = SHA1.Create()) {
                    var bytes = Encoding.UTF8.GetBytes(value);
                    bytes = algo.ComputeHash(bytes);

                    foreach (var b in bytes)
                        hash += b.ToString("X2");
                }
                return hash;
            }

            /// <summary>
            /// Handles the DomainUnload event of the ad control.
            /// </summary>
            /// <param name="sender">The source of the event.</param>
            /// <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
            private void ad_DomainUnload(Object sender, EventArgs e) {
                if (DomainUnload != null)
                    DomainUnload(sender, e);
            }

            /// <summary>
            /// Handles the UnhandledException event of the ad control.
            /// </summary>
            /// <param name="sender">The source of the event.</param>
            /// <param name="e">The <see cref="UnhandledExceptionEventArgs"/> instance containing the event data.</param>
            private void ad_UnhandledException(Object sender, UnhandledExceptionEventArgs e) {
                if (UnhandledException != null)
                    UnhandledException(sender, e);
            }

            /// <summary>
            /// Handles the ErrorEncountered event of the instance control.
            /// </summary>
            /// <param name="sender">The <see cref="IotServiceHostPlugin"/> instance containing the event data.</param>
            /// <param name="e">The <see cref="System.Exception"/> instance containing the event data.</param>
            /// <param name="IsRecoverable">if set to <c>true</c> [is recoverable].</param>
            private void instance_ErrorEncountered(IotServiceHostPlugin sender, Exception e, bool IsRecoverable) {
                if (ErrorEncountered != null)
                    ErrorEncountered(sender, e, IsRecoverable);
            }

            /// <summary>
            /// Handles the InfoMessage event of the instance control.
            /// </summary>
            /// <param name="sender">The <see cref="IotServiceHostPlugin"/> instance containing the event data.</param>
            /// <param name="message">The message.</param>
            private void instance_InfoMessage(IotServiceHostPlugin sender, string message) {
                if (InfoMessage != null)
                    InfoMessage(sender, message);
            }

            /// <summary>
            /// Handles the Paused event of the instance control.
            /// </summary>
            /// <param name="sender">The <see cref="IotServiceHostPlugin"/> instance containing the event data.</param>
            private void instance_Paused(IotServiceHostPlugin sender) {
                if (Paused != null)
                    Paused(sender);
            }

            /// <summary>
            /// Handles the Resumed event of the instance control.
            /// </summary>
            /// <param name="sender">The <see cref="IotServiceHostPlugin"/> instance containing the event data.</param>
            private void instance_Resumed(IotServiceHostPlugin sender) {
                if (Resumed != null)
                    Resumed(sender);
            }

            /// <summary>
            /// Handles the ResumeFailed event of the instance control.
            /// </summary>
            /// <param name="sender">The <see cref="IotServiceHostPlugin"/> instance containing the event data.</param>
            /// <param name="e">The <see cref="Exception"/> instance containing the event data.</param>
            private void instance_ResumeFailed(IotServiceHostPlugin sender, Exception e) {
                if (ResumeFailed != null)
                    ResumeFailed(sender, e);
            }

            /// <summary>
            /// Handles the ShutdownComplete event of the instance control.
            /// </summary>
            /// <param name="sender">The <see cref="IotServiceHostPlugin"/> instance containing the event data.</param>
            /// <param name="shutdownReason">The shutdown reason.</param>
            private void instance_ShutdownComplete(IotServiceHostPlugin sender, int shutdownReason) {
                if (ShutdownComplete != null)
                    ShutdownComplete(sender, shutdownReason);
            }

            /// <summary>
            /// Handles the StartupComplete event of the instance control.
            /// </summary>
            /// <param name="sender">The <see cref="IotServiceHostPlugin"/> instance containing the event data.</param>
            private void instance_StartupComplete(IotServiceHostPlugin sender) {
                if (StartupComplete != null)
                    StartupComplete(sender);
            }

            /// <summary>
            /// Handles the StartupFailed event of the instance control.
            /// </summary>
            /// <param name="sender">The <see cref="IotServiceHostPlugin"/> instance containing the event data.</param>
            /// <param name="e">The <see cref="Exception"/> instance containing the event data.</param>
            private void instance_StartupFailed(IotServiceHostPlugin sender, Exception e) {
                if (StartupFailed != null)
                    StartupFailed(sender, e);
            }
        }

        /// <summary>
        /// List of Loaded Instances.
        /// </summary>
        [Serializable]
        public class InstanceInformationCollection : List<InstanceInformation> {
            /// <summary>
            /// Gets the by assembly.
            /// </summary>
            /// <param name="asm">The asm.</param>
            /// <returns>InstanceInformation.</returns>
            public InstanceInformation GetByAssembly(Assembly asm) {
                return this.FirstOrDefault(x => x.Assembly.FullName == asm.FullName);
            }

            /// <summary>
            /// Gets the by domain.
            /// </summary>
            /// <param name="ad">The ad.</param>
            /// <returns>InstanceInformation.</returns>
            public InstanceInformation GetByDomain(AppDomain ad) {
                return this.FirstOrDefault(x => x.Domain.FriendlyName == ad.FriendlyName);
            }

            /// <summary>
            /// Gets the by instance.
            /// </summary>
            /// <param name="obj">The object.</param>
            /// <returns>InstanceInformation.</returns>
            public InstanceInformation GetByInstance(IotServiceHostPlugin obj) {
                return this.FirstOrDefault(x => x.Instance.ServiceName == obj.ServiceName);
            }

            /// <summary>
            /// Gets the by original path.
            /// </summary>
            /// <param name="path">The path.</param>
            /// <returns>InstanceInformation.</returns>
            public InstanceInformation GetByOriginalPath(System.IO.FileInfo path) {
                return this.FirstOrDefault(x => x.OriginalPath.FullName == path.FullName);
            }

            /// <summary>
            /// Gets the by temporary path.
            /// </summary>
            /// <param name="path">The path.</param>
            /// <returns>InstanceInformation.</returns>
            public InstanceInformation GetByTempPath(System.IO.FileInfo path) {
                return this.FirstOrDefault(x => x.TempPath.FullName == path.FullName);
            }

            /// <summary>
            /// Instanceses the specified n.
            /// </summary>
            /// <returns>List&lt;IotServiceHostPlugin&gt;.</returns>
            public List<IotServiceHostPlugin> Instances() {
                return this.Select(x => x.Instance).ToList();
            }
        }
        public const string SERVICE_NAME = "PelriNor Service Host";
        public const int SHUTDOWN_ERROR = 8;
        public const int SHUTDOWN_OS = 4;
        public const int SHUTDOWN_RESTART = 32;
        public const int SHUTDOWN_UPDATE = 16;
        public const int SHUTDOWN_USER = 2;
        public const int STATE_BROKEN = 64;
        public const int STATE_PAUSED = 16;
        public const int STATE_RESUMING = 32;
        public const int STATE_RUNNING = 8;
        public const int STATE_SHUTDOWN = 2;
        public const int STATE_STARTING = 4;
        private const string PLUGIN_FOLDER = "Assembly";
        
        private static AssemblyManager instance;

        private Queue<string> infoMessages = new Queue<string>();
        
        private object instanceLock = new object();

        private InstanceInformationCollection LoadedInstances = new InstanceInformationCollection();

        /// <summary>
        /// The core
        /// </summary>
        [NonSerialized]
        private Thread core;
        object queueLock = new object();

        private bool paused;

        private ManualResetEvent whPause;

        private Dictionary<IotServiceHostPlugin, int> RestartQueue = new Dictionary<IotServiceHostPlugin, int>();
        /// <summary>
        /// Prevents a default instance of the <see cref="AssemblyManager"/> class from being created.
        /// </summary>
        private AssemblyManager() {
            _ad_UnhandledException = new UnhandledExceptionEventHandler(ad_UnhandledException);
            _ad_DomainUnload = new EventHandler(ad_DomainUnload);
            _instance_StartupComplete = new StartupCompleteHandler(instance_StartupComplete);
            _instance_StartupFailed = new StartupFailedHandler(instance_StartupFailed);
            _instance_ServicePaused = new ServicePausedHandler(instance_ServicePaused);
            _instance_Resumed = new ResumedHandler(instance_Resumed);
            _instance_ResumeFailed = new ResumeFailedHandler(instance_ResumeFailed);
            _instance_ErrorEncountered = new ErrorEncounteredHandler(instance_ErrorEncountered);
            _instance_ShutdownComplete = new ShutdownCompleteHandler(instance_ShutdownComplete);
            _instance_InfoMessage = new InfoMessageHandler(instance_InfoMessage);

            AppDomain.CurrentDomain.AssemblyResolve += (s, e) => ExtractDependency(new AssemblyName(e.Name));

            whPause = new ManualResetEvent(false);
            core = new Thread(coreLoop);
            core.Start();
        }

        private volatile bool exit = false;

        /// <summary>
        /// Gets the instance.
        /// </summary>
        /// <value>The instance.</value>
        public static AssemblyManager Instance {
            get {
                if (instance == null) {
                    instance = new AssemblyManager();
                }
                return instance;
            }
        }

        /// <summary>
        /// Gets the information messages.
        /// </summary>
        /// <value>The information messages.</value>
        public Queue<string> InfoMessages {
            get {
                return infoMessages;
            }
        }

        /// <summary>
        /// Gets the instance cache.
        /// </summary>
        /// <value>The instance cache.</value>
        public List<IotServiceHostPlugin> InstanceCache {
            get {
                return LoadedInstances.Instances();
            }
        }

        /// <summary>
        /// Gets the plugin folder.
        /// </summary>
        /// <value>The plugin folder.</value>
        public System.IO.DirectoryInfo PluginFolder {
            get {
                return new System.IO.DirectoryInfo(
                    new System.IO.FileInfo(Assembly.GetExecutingAssembly().Location).DirectoryName);
            }
        }

        private static System.IO.DirectoryInfo homeDirectory {
            get {
                return new FileInfo(Assembly.GetExecutingAssembly().Location).Directory;
            }
        }

        private static System.IO.DirectoryInfo updatePath {
            get {
                return new System.IO.DirectoryInfo(System.IO.Path.GetTempPath());
            }
        }

        /// <summary>
        /// Does the updates.
        /// </summary>
        /// <param name="updateActions">The update actions.</param>
        public void DoUpdates(Action[] updateActions) {
            this.Exit(SHUTDOWN_UPDATE);
            foreach (Action act in updateActions) {
                act.Invoke();
            }
            this.exit = false;
            LifetimeHelper.CurrentlyManagingLifetime = true;
            this.Reset();
        }

        /// <summary>
        /// Exits the specified reason.
        /// </summary>
        /// <param name="reason">The reason.</param>
        public void Exit(int reason = SHUTDOWN_USER) {
            this.exit = true;
            whPause.Set();//wake the core, paused or not yet run, so it sees the exit
            LifetimeHelper.CurrentlyManagingLifetime = false;
            TerminateInstances(reason);
            while(core.IsAlive) {
                Thread.Sleep(10);
            }
        }

        public override object InitializeLifetimeService() {
            return null;
        }

        #region Public Pause/Resume
        /// <summary>
        /// Pauses this instance.
        /// </summary>
        public void Pause() {
            whPause.Reset();
            lock (instanceLock) {
                foreach (var i in LoadedInstances) {
                    //pause the plugin instance first
                    i.Instance.PauseService();
                }
            }
            paused = true;
        }
        #endregion
        #region Public Reset
        /// <summary>
        /// Resets this instance.
        /// </summary>
        public void Reset() {
            if (core != null && core.IsAlive) {
                Exit();
            }

            this.whPause = new ManualResetEvent(false);
            this.exit = false;
            core = new Thread(coreLoop);
            core.Start();
            this.Run();
        }
        #endregion

        #region Public Run/Resume
        /// <summary>
        /// Runs this instance.
        /// </summary>
        public void Run() {
            LifetimeHelper.CurrentlyManagingLifetime = true;
            this.exit = false;
            //resume the core
            whPause.Set();
            if (paused) {
                foreach (var i in LoadedInstances) {
                    //resume the plugin instance first
                    i.Instance.StartService();
                }
            }

            if (core == null || !core.IsAlive) {
                Reset();
            }
        }
        #endregion

        /// <summary>
        /// Extracts the dependency.
        /// </summary>
        /// <param name="name">The name.</param>
        /// <returns>Assembly.</returns>
        private static Assembly ExtractDependency(AssemblyName name) {
            string strName = name.Name;
            // the zip library (Ionic.Zip) comes from the DotNetZip package, under that name
            if (strName == "DotNetZip") {
                return Assembly.Load(Resources.Ionic_Zip);
            }
            return null;
        }

        /// <summary>
        /// Gets the shutdown reason.
        /// </summary>
        /// <param name="reason">The reason.</param>
        /// <returns>System.String.</returns>
        private static string GetShutdownReason(int reason) {
            string retVal = "";

            switch (reason) {
                case SHUTDOWN_ERROR:
                    retVal = "Error Encountered";
                    break;
                case SHUTDOWN_OS:
                    retVal = "Operating System Request";
                    break;
                case SHUTDOWN_RESTART:
                    retVal = "Service Restart";
                    break;
                case SHUTDOWN_UPDATE:
                    retVal = "Service Update";
                    break;
                case SHUTDOWN_USER:
                    retVal = "User Request";
                    break;
                default:
                    retVal = "unknown reason " + reason.ToString();
                    break;
            }

            return retVal;
        }

        /// <summary>
        /// Gets the update binding.
        /// </summary>
        /// <returns>BasicHttpBinding.</returns>
        private static BasicHttpBinding GetUpdateBinding() {
            BasicHttpBinding basicHttpBinding_IUpdateRequest = new BasicHttpBinding();
            basicHttpBinding_IUpdateRequest.Name = "UpdateRequestSoap";
            basicHttpBinding_IUpdateRequest.CloseTimeout = TimeSpan.FromMinutes(1D);
            basicHttpBinding_IUpdateRequest.OpenTimeout = TimeSpan.FromMinutes(1D);
            basicHttpBinding_IUpdateRequest.ReceiveTimeout = TimeSpan.FromMinutes(10D);
            basicHttpBinding_IUpdateRequest.AllowCookies = false;
            basicHttpBinding_IUpdateRequest.BypassProxyOnLocal = false;
            basicHttpBinding_IUpdateRequest.HostNameComparisonMode = System.ServiceModel.HostNameComparisonMode.StrongWildcard;
            basicHttpBinding_IUpdateRequest.MaxBufferSize = 65536;
            basicHttpBinding_IUpdateRequest.MaxBufferPoolSize = 524288;
            basicHttpBinding_IUpdateRequest.MessageEncoding = System.ServiceModel.WSMessageEncoding.Text;
            basicHttpBinding_IUpdateRequest.TextEncoding = System.Text.Encoding.UTF8;
            basicHttpBinding_IUpdateRequest.TransferMode = System.ServiceModel.TransferMode.Buffered;
            basicHttpBinding_IUpdateRequest.ReaderQuotas.MaxDepth = 12;
            basicHttpBinding_IUpdateRequest.ReaderQuotas.MaxStringContentLength = 8192;
            basicHttpBinding_IUpdateRequest.ReaderQuotas.MaxArrayLength = 16384;
            basicHttpBinding_IUpdateRequest.ReaderQuotas.MaxBytesPerRead = 4096;
            basicHttpBinding_IUpdateRequest.ReaderQuotas.MaxNameTableCharCount = 16384;
            basicHttpBinding_IUpdateRequest.Security.Mode = System.ServiceModel.BasicHttpSecurityMode.None;
            basicHttpBinding_IUpdateRequest.Security.Transport.ClientCredentialType = System.ServiceModel.HttpClientCredentialType.None;
            basicHttpBinding_IUpdateRequest.Security.Transport.ProxyCredentialType = System.ServiceModel.HttpProxyCredentialType.None;
            basicHttpBinding_IUpdateRequest.Security.Transport.Realm = "";
            basicHttpBinding_IUpdateRequest.Security.Message.ClientCredentialType = System.ServiceModel.BasicHttpMessageCredentialType.UserName;
            basicHttpBinding_IUpdateRequest.Security.Message.AlgorithmSuite = System.ServiceModel.Security.SecurityAlgorithmSuite.Default;

            System.Net.ServicePointManager.Expect100Continue = false;

            return basicHttpBinding_IUpdateRequest;
        }

        /// <summary>
        /// Gets the update endpoint.
        /// </summary>
        /// <returns>EndpointAddress.</returns>
        private static EndpointAddress GetUpdateEndpoint() {
            return new EndpointAddress(System.Configuration.ConfigurationManager.AppSettings["UpdateServiceUrl"] ?? "http://updates.example/UpdateService/UpdateInfoAsp.asmx");
        }

        /// <summary>
        /// Determines whether [is new file] [the specified f].
        /// </summary>
        /// <param name="f">The f.</param>
        /// <returns><c>true</c> if [is new file] [the specified f]; otherwise, <c>false</c>.</returns>
        private static bool IsNewFile(FileInfo f) {
            var retVal = false;
            var match = homeDirectory.GetFiles(f.Name).FirstOrDefault();
            // new files come back true
            if (match == null) {
                retVal = true;
            } else {
                var compare = FileVersionInfo.GetVersionInfo(f.FullName);
                var original = FileVersionInfo.GetVersionInfo(match.FullName);
                // files without a version (a config file) stay as they are
                retVal = compare.FileVersion != null && original.FileVersion != null && Version.Parse(compare.FileVersion) > Version.Parse(original.FileVersion);
            }
            return retVal;
        }

        #region Delegates
        private EventHandler _ad_DomainUnload;
        private UnhandledExceptionEventHandler _ad_UnhandledException;
        private ErrorEncounteredHandler _instance_ErrorEncountered;
        private InfoMessageHandler _instance_InfoMessage;
        private ResumedHandler _instance_Resumed;
        private ResumeFailedHandler _instance_ResumeFailed;
        private ServicePausedHandler _instance_ServicePaused;
        private ShutdownCompleteHandler _instance_ShutdownComplete;
        private StartupCompleteHandler _instance_StartupComplete;
        private StartupFailedHandler _instance_StartupFailed;
        #endregion
        #region Loaded Instances
        /// <summary>
        /// Handles the DomainUnload event of the ad control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
        private void ad_DomainUnload(Object sender, EventArgs e) {
            var ad = (AppDomain)sender;

            var info = LoadedInstances.GetByDomain(ad);
            ad.DomainUnload -= this._ad_DomainUnload;
            ad.UnhandledException -= this._ad_UnhandledException;
            info.StartupComplete -= this._instance_StartupComplete;
            info.StartupFailed -= this._instance_StartupFailed;
            info.Paused -= this._instance_ServicePaused;
            info.Resumed -= this._instance_Resumed;
            info.ResumeFailed -= this._instance_ResumeFailed;
            info.ErrorEncountered -= this._instance_ErrorEncountered;
            info.ShutdownComplete -= this._instance_ShutdownComplete;
            info.InfoMessage -= this._instance_InfoMessage;
            RemoveInstance(info);

            Log.Info(Log.App.ServiceHost, Log.Category.Service, Log.EventType.Starting, string.Format("Domain Unloaded for plugin '{0}'", sender.GetType().GetProperty("FriendlyName").GetValue(sender)), true);
            infoMessages.Enqueue(string.Format("Domain Unloaded for plugin '{0}'", sender.GetType().GetProperty("FriendlyName").GetValue(sender)));
        }

        /// <summary>
        /// Handles the UnhandledException event of the ad control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="UnhandledExceptionEventArgs"/> instance containing the event data.</param>
        private void ad_UnhandledException(Object sender, UnhandledExceptionEventArgs e) {
            AppDomain ad = (AppDomain)sender;
            if (e.ExceptionObject != null && e.ExceptionObject is Exception) {
                this.instance_ErrorEncountered(this.LoadedInstances.GetByDomain(ad).Instance,
                    (Exception)e.ExceptionObject, !e.IsTerminating);
            }
        }

        /// <summary>
        /// Attempts to load assembly from file.
        /// </summary>
        /// <param name="f">The f.</param>
        /// <returns><c>true</c> if the plugin was loaded, <c>false</c> otherwise.</returns>
        private bool AttemptToLoadAssemblyFromFile(System.IO.FileInfo f) {
            var assembly = InstanceInformation.Get(f);
            if (assembly != null) {
                assembly.StartupComplete += _instance_StartupComplete;
                assembly.StartupFailed += _instance_StartupFailed;
                assembly.Paused += _instance_ServicePaused;
                assembly.Resumed += _instance_Resumed;
                assembly.ResumeFailed += _instance_ResumeFailed;
                assembly.ErrorEncountered += _instance_ErrorEncountered;
                assembly.ShutdownComplete += _instance_ShutdownComplete;
                assembly.InfoMessage += _instance_InfoMessage;
                lock (instanceLock) LoadedInstances.Add(assembly);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Installs the update.
        /// </summary>
        /// <param name="uri">The URI.</param>
        /// <returns><c>true</c> if the update was installed, <c>false</c> otherwise.</returns>
        public bool InstallUpdate(Uri uri) {
            var retVal = false;
            var fileName = System.IO.Path.Combine(updatePath.FullName, uri.OriginalString.Substring(uri.OriginalString.LastIndexOf('/') + 1));
            using (var wc = new System.Net.WebClient())
                wc.DownloadFile(uri, fileName);
            if (System.IO.File.Exists(fileName)) {
                var type = System.IO.Path.GetExtension(fileName).ToLower();
                switch (type) {
                    case ".zip":
                    {
                        var files = ExtractFiles(new System.IO.FileInfo(fileName));
                        if (files.Count > 0) {
                            Exit();
                            //files are our own identified files
                            foreach (var f in files) {
                                // folder path under our home
                                // combine our home with the file
                                var path = System.IO.Path.Combine(homeDirectory.FullName, f.Name);
                                // make sure we aren't already here
                                if (System.IO.File.Exists(path)) {
                                    System.IO.File.Delete(path);
                                }
                                f.MoveTo(path);
                            }
                            Reset();
                            retVal = true;
                        } else {
                            retVal = false;
                        }
                        break;
                    }
                    case ".otp":
                    {
                        Exit();
                        var path = System.IO.Path.Combine(homeDirectory.FullName, System.IO.Path.GetFileName(fileName));
                        //make sure we aren't already here
                        if (System.IO.File.Exists(path)) {
                            var original = FileVersionInfo.GetVersionInfo(path);
                            var compare = FileVersionInfo.GetVersionInfo(fileName);
                            if (Version.Parse(original.FileVersion) < Version.Parse(compare.FileVersion)) {
                                System.IO.File.Delete(path);
                                System.IO.File.Move(fileName, path);
                                retVal = true;
                            } else {
                                retVal = false;
                            }
                        } else {
                            System.IO.File.Move(fileName, path);
                        }
                        Reset();
                        retVal = true;
                        break;
                    }
                    case ".msi":
                    case ".exe":
                    {
                        const string verbose_args = @"/qn /log ""{1}"" /norestart /i ""{0}""";
                        var logfolder = new DirectoryInfo(Path.Combine(
                            Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData),
                            "PelriNor Professional"
                        ));
                        if (!logfolder.Exists) logfolder.Create();//make sure we've got a location to log to
                        var updatePathFile = new FileInfo(Path.Combine(logfolder.FullName, Path.GetFileName(fileName)));
                        if (updatePathFile.Exists) updatePathFile.Delete();//make sure the download area is empty
                        using (var wc = new System.Net.WebClient()) {
                                wc.DownloadFile(uri, updatePathFile.FullName);
                            }
                            // Needs Admin Rights to complete this action
                            Log.Info(Log.App.ServiceHost, Log.Category.Service, Log.EventType.Updating,
                                "Download Complete. Installing Update.");
                            var msiLocation =
                                new FileInfo(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.System), "msiexec.exe"));
                            if (updatePathFile.Exists) {
                                string filename = string.Empty;
                                string args = string.Empty;
                                if (updatePathFile.Extension.ToLower() == ".msi") {
                                    filename = msiLocation.FullName;
                                    args = string.Format(verbose_args, updatePathFile.FullName, Path.Combine(logfolder.FullName, "otSvc_install.log"));
                                } else {
                                    filename = updatePathFile.FullName;
                                    args = string.Format("/S /v\"{0}\"", string.Format(verbose_args, updatePathFile.FullName, Path.Combine(logfolder.FullName, "otSvc_install.log")));
                                }
                                var detail = new System.Diagnostics.ProcessStartInfo(filename, args) {
                                    Verb = "runas",
                                    WindowStyle = System.Diagnostics.ProcessWindowStyle.Hidden,
                                };
                                System.Diagnostics.Process proc = System.Diagnostics.Process.Start(detail);
                                proc.WaitForExit();
                                retVal = proc.ExitCode == 0;
                            } else {
                                retVal = false;
                            }
                        break;
                    }
                }
            }
            return retVal;
        }
        #endregion

        /// <summary>
        /// Checks the for updates.
        /// </summary>
        /// <returns>List&lt;Uri&gt;.</returns>
        public List<Uri> CheckForUpdates() {
            List<Uri> returnVal = new List<Uri>();
            
            UpdateRequestSoapClient client = new UpdateRequestSoapClient(GetUpdateBinding(), GetUpdateEndpoint());
            try {
                lock (instanceLock) {
                    foreach (var i in LoadedInstances) {
                        var result = client.GetLatest(i.Instance.ServiceName);//the service knows plugins by name, not by their domain's hashed name
                        if (result != null) {
                            returnVal.Add(new Uri(result.DownloadUrl));
                        }
                    }
                }
            } catch (Exception e) {
                Log.Error(Log.App.ServiceHost, Log.Category.Service, e);
            } finally {
                if (client != null) {
                    if (client.State == CommunicationState.Faulted) {
                        client.Abort();
                    } else if (client.State != CommunicationState.Closed && client.State != CommunicationState.Closing) {
                        client.Close();
                    }
                    client = null;
                }
            }

            return returnVal;
        }

        /// <summary>
        /// Closes the deleted assemblies.
        /// </summary>
        private void CloseDeletedAssemblies() {
            List<InstanceInformation> _compile = new List<InstanceInformation>();

            lock (instanceLock) {
                foreach (var i in LoadedInstances.ToList()) {//ShutdownComplete removes from the list
                    i.OriginalPath.Refresh();//FileInfo keeps what it read first
                    if (!i.OriginalPath.Exists) {
                        //shutdown and unload this assembly
                        i.Instance.Shutdown(SHUTDOWN_UPDATE);
                        i.Instance.Unload();
                        i.IsShutdown = true;
                    } else if (i.TimeStamp != i.OriginalPath.LastWriteTime) {
                        //replace this assembly
                        i.Instance.Shutdown(SHUTDOWN_UPDATE);
                        i.Instance.Unload();
                        i.IsShutdown = true;
                        i.NeedsRecompileFromOriginal = true;
                    }
                }
                _compile = LoadedInstances.Where(x => x.NeedsRecompileFromOriginal).ToList();
                LoadedInstances.RemoveAll(x => x.IsShutdown);
            }

            foreach (var j in _compile) {
                AttemptToLoadAssemblyFromFile(j.OriginalPath);
            }
        }

        /// <summary>
        /// Loops the endlessly inside a thread.
        /// </summary>
        private void coreLoop() {
            while (!exit) {

                try {
                    whPause.WaitOne();
                    if (exit) break;
                    Tick();//orchestrate plugins

                    Thread.Sleep(1000);//wait before doing some maintainance

                    List<Task> tasks = new List<Task>();
                    lock (queueLock) {
                        foreach (var i in RestartQueue) {
                            if(i.Value < 5//have we tried to restart it less than 5 times?
                                            //and is it in a state where we COULD restart it?
                                            && i.Key.State == STATE_SHUTDOWN) {
                                tasks.Add(_StartService(i.Key));//add it to the list and try again
                            }
                        }
                    }

                    foreach(var task in tasks) {
                        task.RunSynchronously();
                    }
                } catch (Exception ex) {
                    Log.Error(Log.App.ServiceHost, Log.Category.Service, ex);
                }
            }
        }

        /// <summary>
        /// Extracts the files.
        /// </summary>
        /// <param name="zip">The zip.</param>
        /// <returns>List&lt;FileInfo&gt;.</returns>
        private List<FileInfo> ExtractFiles(FileInfo zip) {
            var retVal = new List<FileInfo>();
            if (!zip.Exists || !Ionic.Zip.ZipFile.IsZipFile(zip.FullName)) return retVal;
            Ionic.Zip.ZipFile file = new Ionic.Zip.ZipFile(zip.FullName);

            DirectoryInfo tempdir = new DirectoryInfo(System.IO.Path.Combine(updatePath.FullName, "UpdateTemp"));
            if (!tempdir.Exists) tempdir.Create();
            PurgeAllFiles(tempdir);//what an earlier update left

            file.ExtractAll(tempdir.FullName);
            foreach (var f in tempdir.GetFiles()) {
                if (IsNewFile(f)) {
                    retVal.Add(f);
                }
            }
            return retVal;
        }

        #region Delegate Handlers
        /// <summary>
        /// Handles the ErrorEncountered event of the instance control.
        /// </summary>
        /// <param name="instance">The <see cref="IotServiceHostPlugin"/> instance containing the event data.</param>
        /// <param name="e">The <see cref="System.Exception"/> instance containing the event data.</param>
        /// <param name="isRecoverable">if set to <c>true</c> [is recoverable].</param>
        private void instance_ErrorEncountered(IotServiceHostPlugin instance, Exception e,
            bool isRecoverable) {
            Log.Error(Log.App.ServiceHost, Log.Category.Service, e);
            if (!isRecoverable) {
                lock (queueLock) {
                    if (!RestartQueue.ContainsKey(instance)) {
                        RestartQueue.Add(instance, 0);
                    } else {
                        RestartQueue[instance]++;
                    }
                }
            }
        }

        /// <summary>
        /// Handles the InfoMessage event of the instance control.
        /// </summary>
        /// <param name="instance">The <see cref="IotServiceHostPlugin"/> instance containing the event data.</param>
        /// <param name="message">The message.</param>
        private void instance_InfoMessage(IotServiceHostPlugin instance, string message) {
            string msg = string.Format("Server instance {0} posted a message : \"{1}\"",
                                    instance.ServiceName, message);
            Log.Info(Log.App.ServiceHost, Log.Category.Service, Log.EventType.Received, msg, true);
            infoMessages.Enqueue(msg);
        }

        /// <summary>
        /// Handles the Resumed event of the instance control.
        /// </summary>
        /// <param name="instance">The <see cref="IotServiceHostPlugin"/> instance containing the event data.</param>
        private void instance_Resumed(IotServiceHostPlugin instance) {
            string msg = string.Format("Instance {0} has resumed", instance.ServiceName);
            Log.Info(Log.App.ServiceHost, Log.Category.Service, Log.EventType.Resuming, msg, true);
            lock (queueLock) {
                if (RestartQueue.ContainsKey(instance)) {
                    RestartQueue.Remove(instance);
                }
            }
        }

        /// <summary>
        /// Handles the ResumeFailed event of the instance control.
        /// </summary>
        /// <param name="instance">The <see cref="IotServiceHostPlugin"/> instance containing the event data.</param>
        /// <param name="e">The <see cref="Exception"/> instance containing the event data.</param>
        private void instance_ResumeFailed(IotServiceHostPlugin instance, Exception e) {
            Log.Error(Log.App.ServiceHost, Log.Category.Service, e);
            lock (queueLock) {
                if (!RestartQueue.ContainsKey(instance)) {
                    RestartQueue.Add(instance, 0);
                } else {
                    RestartQueue[instance]++;
                }
            }
        }

        /// <summary>
        /// Handles the Paused event of the instance control.
        /// </summary>
        /// <param name="instance">The <see cref="IotServiceHostPlugin"/> instance containing the event data.</param>
        private void instance_ServicePaused(IotServiceHostPlugin instance) {
            string msg = string.Format("Instance {0} has paused", instance.ServiceName);
            Log.Info(Log.App.ServiceHost, Log.Category.Service, Log.EventType.Pausing, msg, true);
        }

        /// <summary>
        /// Handles the ShutdownComplete event of the instance control.
        /// </summary>
        /// <param name="instance">The <see cref="IotServiceHostPlugin"/> instance containing the event data.</param>
        /// <param name="shutdownReason">The shutdown reason.</param>
        private void instance_ShutdownComplete(IotServiceHostPlugin instance, int shutdownReason) {
            string msg = string.Format("Server instance of {0} has Successfully shutdown.\r\nReason : {1}",
                                    instance.ServiceName, GetShutdownReason(shutdownReason));
            Log.Info(Log.App.ServiceHost, Log.Category.Service, Log.EventType.Stopping, msg, true);

            instance.StartupComplete -= new StartupCompleteHandler(instance_StartupComplete);
            instance.StartupFailed -= new StartupFailedHandler(instance_StartupFailed);
            instance.Paused -= new ServicePausedHandler(instance_ServicePaused);
            instance.Resumed -= new ResumedHandler(instance_Resumed);
            instance.ResumeFailed -= new ResumeFailedHandler(instance_ResumeFailed);
            instance.ErrorEncountered -= new ErrorEncounteredHandler(instance_ErrorEncountered);
            instance.ShutdownComplete -= new ShutdownCompleteHandler(instance_ShutdownComplete);
            instance.InfoMessage -= new InfoMessageHandler(instance_InfoMessage);

            lock (instanceLock) {
                if (LoadedInstances.GetByInstance(instance) != null) {
                    InstanceInformation ii = LoadedInstances.GetByInstance(instance);
                    LoadedInstances.Remove(ii);
                }
            }
        }

        /// <summary>
        /// Handles the StartupComplete event of the instance control.
        /// </summary>
        /// <param name="instance">The <see cref="IotServiceHostPlugin"/> instance containing the event data.</param>
        private void instance_StartupComplete(IotServiceHostPlugin instance) {
            string msg = string.Format("Instance {0} has Started Successfully", instance.ServiceName);
            Log.Info(Log.App.ServiceHost, Log.Category.Service, Log.EventType.Starting, msg, true);
            lock (queueLock) {
                if (RestartQueue.ContainsKey(instance)) {
                    RestartQueue.Remove(instance);
                }
            }
        }

        /// <summary>
        /// Handles the StartupFailed event of the instance control.
        /// </summary>
        /// <param name="instance">The <see cref="IotServiceHostPlugin"/> instance containing the event data.</param>
        /// <param name="e">The <see cref="Exception"/> instance containing the event data.</param>
        private void instance_StartupFailed(IotServiceHostPlugin instance, Exception e) {
            string msg = string.Format("Instance {0} has failed to start\r\nException: {1}",
                                    instance.ServiceName, e);
            Log.Info(Log.App.ServiceHost, Log.Category.Service, Log.EventType.Faulted, msg, true);
            lock (queueLock) {
                if (!RestartQueue.ContainsKey(instance)) {
                    RestartQueue.Add(instance, 0);
                } else {
                    RestartQueue[instance]++;
                }
            }
        }
        #endregion
        #region Plugin Management
        /// <summary>
        /// Loads the new assemblies.
        /// </summary>
        private void LoadNewAssemblies() {
            foreach (FileInfo f in PluginFolder.GetFiles("*.otp")) {
                if (LoadedInstances.GetByOriginalPath(f) == null) {
                    AttemptToLoadAssemblyFromFile(f);
                }

                if (exit) break;
            }
        }

        /// <summary>
        /// Purges all files.
        /// </summary>
        /// <param name="d">The d.</param>
        private void PurgeAllFiles(DirectoryInfo d) {
            foreach (FileInfo f in d.GetFiles()) {
                f.Delete();
            }
        }

        /// <summary>
        /// Removes the instance.
        /// </summary>
        /// <param name="info">The information.</param>
        private void RemoveInstance(InstanceInformation info) {
            lock (this.instanceLock) {
                this.LoadedInstances.Remove(info);
            }
        }

        /// <summary>
        /// Terminates the instances.
        /// </summary>
        /// <param name="reason">The reason.</param>
        private void TerminateInstances(int reason) {
            LifetimeHelper.CurrentlyManagingLifetime = false;
            lock (instanceLock) {
                //make sure we stop it from trying to restart anything
                List<IotServiceHostPlugin> instances = new List<IotServiceHostPlugin>();
                instances.AddRange(LoadedInstances.Instances());
                foreach (IotServiceHostPlugin i in instances) {
                    i.Shutdown(reason);
                    i.Unload();
                }
                instances.Clear();
            }
        }

        /// <summary>
        /// Ticks this instance.
        /// </summary>
        private void Tick() {
            whPause.WaitOne();
                
            lock (instanceLock) {
                //for each plugin instance
                //look for .OTP files which have not been loaded
                LoadNewAssemblies();

                //for each plugin instance
                //look for .OTP files which do not exists
                //or differ in LastWriteTime
                CloseDeletedAssemblies();
            }
        }
        #endregion

        /// <summary>
        /// Creates a task that starts the specified plugin.
        /// </summary>
        /// <param name="p">The p.</param>
        /// <returns>Task.</returns>
        private Task _StartService(IotServiceHostPlugin p) {
            return new Task(() => {
                p.StartService();
            });
        }
    }
}
