/*
 * Hosts the Nancy WCF service on an Azure relay endpoint and keeps it up on a dedicated listener
 * thread. Initialize must supply the Azure resources before Listen. The thread waits out the retry
 * delay, takes a mutex, and opens a WebServiceHost bound to the first relay resource. It then
 * posts kill requests through the relay client and idles until cancelled or until isStarted is
 * cleared. Host closed or faulted events, or an offline status, clear isStarted and schedule a
 * Stop-then-Listen restart unless cancellation was requested. The thread's finally block closes
 * the host and detaches the handlers.
 */
using System;
using System.Diagnostics;
using System.Linq;
using System.ServiceModel;
using System.ServiceModel.Description;
using System.ServiceModel.Web;
using System.Threading;
using System.Threading.Tasks;
using Common.Logging;
using Microsoft.ServiceBus;
using Nancy.Hosting.Wcf;
using AlneBex.Client.Azure;
using AlneBex.Client.Configuration;
using AlneBex.Client.Relay.KillSwitch;
using AlneBex.Client.Threading;
using AlneBex.ServiceModel.Http.Requests;

namespace AlneBex.Client.Relay
{
    public class HttpRelayListener : IHttpRelayListener
    {
        private readonly Func<ICancellationTokenSource> cancellationTokenSourceFactory;
        private readonly ILog logger;
        private readonly NancyWcfGenericService service;
        private readonly IHttpRelayClient client;
        private readonly IHttpKillSwitch killSwitch;
        private IAzureResources azureResources;

        private readonly Stopwatch initializeTime = new Stopwatch();
        /// <summary>
        /// Lets only one listener thread hold the relay host at a time. A thread that cannot take
        /// it within 10 ms gives up.
        /// </summary>
        private readonly Mutex listenerLock = new Mutex();
        private readonly int retryTimeout = 30000;
        private readonly object sync = new object();
        private ICancellationTokenSource cancellationTokenSource;
        private bool isStarted;
        private DateTime? lastStartDate;
        private Thread listenerThread;
        public bool IsRunning
        {
            get
            {
                lock (sync)
                {
                    return isStarted;
                }
            }
        }

        public HttpRelayListener(
            Func<ICancellationTokenSource> cancellationTokenSourceFactory,
            NancyWcfGenericService service,
            ILoggerFactoryAdapter loggerFactory,
            IHttpRelayClient client,
            IHttpKillSwitch killSwitch)
        {
            this.cancellationTokenSourceFactory = cancellationTokenSourceFactory;
            this.service = service;
            this.client = client;
            this.killSwitch = killSwitch;
            logger = loggerFactory.GetLogger(GetType());
        }

        public void Initialize(IAzureResources azureResources)
        {
            this.azureResources = azureResources;
        }

        public void Listen()
        {
            lock (sync)
            {
                if (isStarted)
                {
                    return;
                }

                // Set inside the lock before the thread starts, so a second Listen returns at
                // once.
                isStarted = true;
                cancellationTokenSource = cancellationTokenSourceFactory();
                listenerThread = new Thread(() =>
                {
                    WebServiceHost host = null;
                    ConnectionStatusBehavior connectionStatusBehavior = null;
                    bool lockTaken = false;
                    // Runs before the mutex is taken, so a restart within 30 seconds of the last
                    // start sleeps first.
                    EnforceRetryTimeout();

                    try
                    {
                        // lockTaken records whether this thread owns the mutex, since only the
                        // owning thread may call ReleaseMutex.
                        lockTaken = listenerLock.WaitOne(10);
                        if (!lockTaken)
                        {
                            return;
                        }

                        InitializeListener(out host, out connectionStatusBehavior);
                        // Blocks here until cancellation or until an event handler clears
                        // isStarted; finally then tears the host down.
                        ListenerThread_KeepAlive();
                    }
                    catch (Exception ex)
                    {
                        if (logger.IsDebugEnabled)
                        {
                            logger.Debug("Unexpected Exception", ex);
                        }
                    }
                    finally
                    {
                        // Cleared on every exit, including the early return, so IsRunning reports
                        // false and a later Listen can start again.
                        isStarted = false;
                        ListenerThread_Cleanup(host, connectionStatusBehavior);
                        if (lockTaken)
                        {
                            listenerLock.ReleaseMutex();
                        }
                    }
                });

                listenerThread.Start();
            }
        }

        public void Stop()
        {
            // Cancellation ends the keep-alive loop within about a second, after which Join
            // returns.
            cancellationTokenSource?.Cancel();

            if (listenerThread != null &&
                listenerThread.IsAlive)
            {
                listenerThread.Join();
            }

            if (logger.IsTraceEnabled)
            {
                logger.Trace("HTTP-Relay: Stopped.");
            }
        }

        #region NOTIFICATION HANDLERS

        private void ConnectionStatusBehavior_Offline(object sender, EventArgs e)
        {
            if (logger.IsTraceEnabled)
            {
                logger.Trace($"HTTP-Relay Status: Offline");
            }

            OnClosedFaultedOrOffline();
        }

        private void ConnectionStatusBehavior_Online(object sender, EventArgs e)
        {
            if (logger.IsTraceEnabled)
            {
                logger.Trace($"HTTP-Relay Status: Online");
            }
        }

        private void EnforceRetryTimeout()
        {
            if (lastStartDate.HasValue)
            {
                // If the last start was 5 seconds ago, then 5000 < 30000 and the thread sleeps the
                // full 30 seconds.
                if (DateTime.Now.Subtract(lastStartDate.Value).TotalMilliseconds < retryTimeout)
                {
                    if (logger.IsTraceEnabled)
                    {
                        logger.Trace("Too many reconnection attempts...");
                        logger.Trace($"Will try to connect again in {retryTimeout / 1000} seconds...");
                    }

                    Thread.Sleep(retryTimeout);
                }
            }

            lastStartDate = DateTime.Now;
        }

        private void Host_Closed(object sender, EventArgs e)
        {
            if (logger.IsTraceEnabled)
            {
                logger.Trace("HTTP-Relay: Host closed");
            }

            OnClosedFaultedOrOffline();
        }

        private void Host_Faulted(object sender, EventArgs e)
        {
            if (logger.IsDebugEnabled)
            {
                logger.Debug("HTTP-Relay: Host faulted");
            }

            OnClosedFaultedOrOffline();
        }

        #endregion

        #region LISTENER CORE LOGIC

        private void InitializeListener(out WebServiceHost host, out ConnectionStatusBehavior connectionStatusBehavior)
        {
            initializeTime.Reset();
            initializeTime.Start();
            // Authenticates on every start, so each restart builds the endpoint from fresh relay
            // tokens.
            azureResources.AuthenticateAsync().GetAwaiter().GetResult();
            host = new WebServiceHost(service);
            // Uses streamed transfer mode. The address is https on the relay namespace with the
            // first relay resource's name as path, signed with that resource's shared access
            // signature token.
            var serviceEndpoint = host.AddServiceEndpoint(typeof(NancyWcfGenericService), new WebHttpRelayBinding
            {
                TransferMode = TransferMode.Streamed
            },
            ServiceBusEnvironment.CreateServiceUri("https", azureResources.RelayNamespace, azureResources.RelayResources.First().ResourceName));
            serviceEndpoint.EndpointBehaviors.Add(new TransportClientEndpointBehavior(TokenProvider.CreateSharedAccessSignatureTokenProvider(azureResources.RelayResources.First().Token.TokenString)));
            connectionStatusBehavior = new ConnectionStatusBehavior();
            connectionStatusBehavior.Online += ConnectionStatusBehavior_Online;
            connectionStatusBehavior.Offline += ConnectionStatusBehavior_Offline;
            host.Faulted += Host_Faulted;
            host.Closed += Host_Closed;
            serviceEndpoint.EndpointBehaviors.Add(connectionStatusBehavior);
            // Opened only after the status behavior and event handlers are attached, so
            // transitions during opening are seen.
            host.Open();

            client.Initialize(azureResources);

            // Because the loop uses <=, it runs ListenerCount + 1 times. With a ListenerCount of
            // 2, three kill requests are posted and none is awaited. Each carries this instance's
            // Guid, so HttpKillSwitch ignores the copy that reaches this same instance.
            for (int i = 0; i <= azureResources.RelayResources.First().ListenerCount; i++)
            {
                client.PostAsync<string>(new KillRequest
                {
                    Initiator = killSwitch.Me
                });
            }

            initializeTime.Stop();

            if (logger.IsTraceEnabled)
            {
                logger.Trace($"Relay Initialized: [{initializeTime.ElapsedMilliseconds}ms]");
            }
        }

        private void ListenerThread_Cleanup(WebServiceHost host, ConnectionStatusBehavior connectionStatusBehavior)
        {
            if (host != null)
            {
                // Close runs before the handlers are detached, so Host_Closed still fires. It
                // schedules a restart unless cancellation was requested.
                CloseHost(host);
                host.Closed -= Host_Closed;
                host.Faulted -= Host_Faulted;
                host = null;
            }

            if (connectionStatusBehavior != null)
            {
                connectionStatusBehavior.Online -= ConnectionStatusBehavior_Online;
                connectionStatusBehavior.Offline -= ConnectionStatusBehavior_Offline;
                connectionStatusBehavior = null;
            }
        }

        private static void CloseHost(WebServiceHost host)
        {
            try
            {
                host.Close();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Polls once a second for cancellation or a cleared isStarted. Each stop request therefore
        /// takes effect within roughly a second.
        /// </summary>
        private void ListenerThread_KeepAlive()
        {
            while (true)
            {
                if (cancellationTokenSource.IsCancellationRequested)
                {
                    break;
                }

                lock (sync)
                {
                    if (!isStarted)
                    {
                        break;
                    }
                }

                Thread.Sleep(1000);
                Thread.Yield();
            }
        }

        /// <summary>
        /// Can be raised from WCF threads or from the listener thread during cleanup. The restart
        /// goes through Task.Run so that Stop's Join never waits on the thread raising the event.
        /// </summary>
        private void OnClosedFaultedOrOffline()
        {
            lock (sync)
            {
                isStarted = false;
            }

            // A null cancellation source counts as not cancelled, so a restart is scheduled.
            if (!(cancellationTokenSource?.IsCancellationRequested ?? false))
            {
                BeginRestart();
            }
        }

        #endregion

        private void BeginRestart()
        {
            Task.Run(() =>
            {
                Stop();
                Listen();
            });
        }
    }
}
