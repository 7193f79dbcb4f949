/*
 * Hosts a relay listener, a service bus queue and a transport listener as a Windows service.
 * OnStart sets a run flag and hands startup to a background task, which builds the Ninject kernel
 * once. Startup then gives each endpoint Azure resources authorised for the current company,
 * registers every handler class found by reflection, starts the endpoints, and finally starts
 * every module initializer. A failed startup retries every 10 seconds until OnStop clears the
 * flag. OnStop and the kill switch both end by stopping the endpoints and shutting down the
 * modules.
 */
using System;
using AlneBex.Client.Authentication;
using AlneBex.Client.Configuration;
using AlneBex.Client.Relay.KillSwitch;
using Common.Logging;
using Ninject;
using AlneBex.Bootstrapper;
using AlneBex.Client.Azure;
using AlneBex.Client.Initialization;
using AlneBex.Client.Queue;
using AlneBex.Client.Relay;
using AlneBex.Client.Transport;
using System.Collections.Generic;
using System.Linq;
using System.ServiceProcess;
using System.Threading;
using System.Threading.Tasks;
using System.Net;
using LinqLayer;

namespace AlneBex.Service
{
    public partial class AlneBexService : System.ServiceProcess.ServiceBase
    {
        private IAuthenticationCache authCache;
        private IKernel kernel;
        private IHttpRelayListener listener;
        private IServiceBusQueue queue;
        private ITransportListener transportListener;
        private ILog logger;
        private IHttpKillSwitch killSwitch;
        /// <summary>
        /// Set by OnStart and cleared by OnStop; the startup retry reads it after its delay to
        /// decide whether to try again.
        /// </summary>
        private bool shouldRun;
        private bool booted;
        /// <summary>
        /// Filled by InitializeModules and emptied by UninitializeModules, so a later start does
        /// not add the same modules twice.
        /// </summary>
        private List<IXTEVEXModuleInitializer> initializers = new List<IXTEVEXModuleInitializer>();

        public AlneBexService()
        {
            this.InitializeComponent();
        }

        public void InitOnce()
        {
            if (!this.booted)
            {
                this.kernel = AlneBexBootstrapper.Initialize();
                this.listener = this.kernel.Get<IHttpRelayListener>();
                this.queue = this.kernel.Get<IServiceBusQueue>();
                this.authCache = this.kernel.Get<IAuthenticationCache>();
                this.transportListener = this.kernel.Get<ITransportListener>();
                this.logger = this.kernel.Get<ILoggerFactoryAdapter>().GetLogger(this.GetType());
                this.killSwitch = this.kernel.Get<IHttpKillSwitch>();
                // The booted guard means repeated startup attempts attach KillEvent only once.
                this.killSwitch.KillEvent += KillEvent;
                // Set only after every dependency is resolved, so a failure partway through makes
                // the next attempt rebuild the kernel from scratch.
                this.booted = true;
            }
        }
        protected override void OnStart(string[] args)
        {
            this.shouldRun = true;
            // Startup runs off the service control thread so OnStart returns at once, even while
            // startup keeps failing and retrying.
            Task.Run(() =>
            {
                this.RunIXTEVEX();
            });
        }

        private void RunIXTEVEX()
        {
            try
            {
                this.InitOnce();

                if (this.logger.IsDebugEnabled)
                {
                    this.logger.Debug("[SERVICE] Starting IXTEVEX...");
                }


                // Each endpoint gets its own result from GetAzureResources, and each call fetches
                // an auth client and rebuilds the company configuration.
                this.listener.Initialize(this.GetAzureResources());
                this.queue.Initialize(this.GetAzureResources());
                this.transportListener.Initialize(this.GetAzureResources());

                //  Register message handler and start listening
                this.RegisterQueueHandlers();
                this.RegisterTransportMessageHandlers();

                // Sets the process-wide default to TLS 1.2 before the listeners and queue open
                // their connections.
                ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12;

                // Listening begins only after both handler sets are registered, so an incoming
                // message never arrives before its handler is in place.
                this.listener.Listen();
                this.transportListener.Listen();
                this.queue.Start();

                this.InitializeModules();
            }
            catch (Exception e)
            {
                if (this.logger != null && this.logger.IsDebugEnabled)
                {
                    this.logger.Debug("[SERVICE] Startup Failed! Unexpected Exception Thrown.", e);
                }

                // Waits 10 seconds so a persistent failure does not spin. The retry runs as a
                // fresh task rather than a nested call, so the stack does not grow.
                Thread.Sleep(10000);

                // A stop requested during the wait ends the retry loop.
                if (this.shouldRun)
                {
                    Task.Run(() =>
                    {
                        this.RunIXTEVEX();
                    });
                }
            }
        }

        protected override void OnStop()
        {
            this.shouldRun = false;

            this.listener.Stop();
            this.transportListener.Stop();
            this.queue.Stop();
            this.UninitializeModules();

            if (this.logger.IsDebugEnabled)
            {
                this.logger.Debug("[SERVICE] Stopped.");
            }
        }

        private IAuthClient GetAuthClient()
        {
            // Blocks on the async cache lookup because the startup path is synchronous. The
            // company configuration passed in is built fresh on each call.
            return this.authCache.GetClientAsync(this.GetCompanyConfiguration()).GetAwaiter().GetResult();
        }

        private IAzureResources GetAzureResources()
        {
            var task = this.kernel.Get<IAzureResources>();

            task.Initialize(this.GetAuthClient());

            return task;
        }

        private ICompanyConfiguration GetCompanyConfiguration()
        {
            var config = this.kernel.Get<ICompanyConfiguration>();
            // The company id comes from a single-value database lookup converted to text; the name
            // comes from the cached company record.
            config.CId = (ScalarConnection.DLookup("prodCode", "tblMyCompanyInfo2", "fldCompanyID = 0")).ToString();
            config.CompanyName = MyCompany.get_Cache(-1).MyCompany1.CompanyName;
            return config;
        }

        private void InitializeModules()
        {
            // Only assemblies already loaded into the app domain at this point are searched.
            Type[] assignables = AppDomain.CurrentDomain.GetAssemblies()
                .SelectMany(assembly => assembly.GetTypes())
                .Where(type =>
                    type.IsClass &&
                    type != typeof(object) &&
                    type != typeof(IXTEVEXModuleInitializer) &&
                    typeof(IXTEVEXModuleInitializer).IsAssignableFrom(type))
                .ToArray();

            // Resolving through the kernel gives each module its injected dependencies.
            this.initializers.AddRange(assignables.Select(x => this.kernel.Get(x) as IXTEVEXModuleInitializer));

            this.initializers.ForEach(module =>
            {
                // The tasks are not awaited, so InitializeModules returns before the modules
                // finish initializing.
                Task.Run(() => module.Initialize());
            });
        }

        private void RegisterQueueHandlers()
        {
            // Same reflection scan as InitializeModules, here for queue handlers. Every matching
            // class is resolved from the kernel and registered with the queue.
            Type[] assignables = AppDomain.CurrentDomain.GetAssemblies()
                .SelectMany(assembly => assembly.GetTypes())
                .Where(type =>
                    type.IsClass &&
                    type != typeof(object) &&
                    typeof(IBrokeredMessageHandler).IsAssignableFrom(type))
                .ToArray();

            foreach (var handlerType in assignables)
            {
                var handler = this.kernel.Get(handlerType) as IBrokeredMessageHandler;
                this.queue.Register(handler);
            }
        }

        private void RegisterTransportMessageHandlers()
        {
            Type[] assignables = AppDomain.CurrentDomain.GetAssemblies()
                .SelectMany(assembly => assembly.GetTypes())
                .Where(type =>
                    type.IsClass &&
                    type != typeof(object) &&
                    typeof(ITransportMessageHandler).IsAssignableFrom(type))
                .ToArray();

            foreach (var handlerType in assignables)
            {
                // Each transport handler is resolved from the kernel so it gets its dependencies,
                // then registered with the transport listener.
                var handler = this.kernel.Get(handlerType) as ITransportMessageHandler;
                this.transportListener.Register(handler);
            }
        }

        private void UninitializeModules()
        {
            try
            {
                // All modules shut down in parallel. If the limit passes, WaitAll returns without
                // throwing and the remaining tasks keep running.
                Task.WaitAll(this.initializers.Select(module => Task.Run(()=> 
                {
                    module.Uninitialize();
                })).ToArray(), 30000); //you have up to 30 seconds to shut down
            }
            catch (AggregateException e)
            {
                // A module that throws reaches here wrapped by WaitAll; the error is only logged
                // and shutdown continues.
                if (this.logger != null && this.logger.IsDebugEnabled)
                {
                    this.logger.Debug("[SERVICE] Module shutdown failed.", e);
                }
            }

            // Cleared in every case, so the next start fills the list anew.
            this.initializers.Clear();
        }

        public void UnhandledException(object exceptionObject, bool isFatal)
        {
            if (this.logger.IsDebugEnabled)
            {
                // Fatal exceptions get a distinct prefix; both kinds are logged only when debug
                // logging is on.
                if (isFatal)
                {
                    this.logger.Debug("[FATAL] Unhandled Exception", exceptionObject as Exception);
                    return;
                }

                this.logger.Debug("Unhandled Exception", exceptionObject as Exception);
            }
        }

        /// <summary>
        /// Kill Event occurs when another instance of the exchange service has started up.
        /// The kill event passes an initiator to log it.
        /// </summary>
        /// <param name="initiator"></param>
        private void KillEvent(System.Guid initiator)
        {
                logger.Error($"Message received to shut down from {initiator}. This can occur when more than one service is running for an account. Please ensure there is only 1 pelrinor service running per account.");
                // Stop leads to OnStop, which stops the endpoints and modules and clears the run
                // flag.
                this.Stop();
        }
    }
}
