/*
 * Keeps one duplex WCF connection per region to an otpnet server and prefers a remote net.tcp
 * endpoint over a local net.pipe one. Endpoints are found in this order: a server name set in the
 * registry, the client's domain hosts, a general locator search, and last this machine's own
 * address. A beacon watcher reacts to servers that announce themselves, a keep-alive thread pings
 * the server, and a channel that closes triggers a reconnect with backoff polling. SyncRoot guards
 * Proxy, Endpoint and Destroyed, and it is also the monitor on which Do waits for a channel and
 * which Connect and Destroy pulse. Instances come from the static ChannelPool, which counts
 * references per region and destroys a channel when its count falls to zero.
 */
using System.Threading.Tasks;
using System.Net.Sockets;
using System.Threading;
using System.ServiceModel;
using System.ServiceModel.Description;
using System.Collections.Generic;
using System.Linq;
using System;

namespace otpnet
{
    public class ServerChannel
    {
    public delegate void ConnectionOpenedHandler();
    public delegate void ConnectionClosedHandler();

    public event ConnectionOpenedHandler ConnectionOpened;
    public event ConnectionClosedHandler ConnectionClosed;

    /// <summary>
    /// Guards all connection state, and it is also the monitor that Do, Connect and Destroy use for
    /// Wait and PulseAll.
    /// </summary>
    private readonly object SyncRoot = new object();
    /// <summary>
    /// Shared by all callers; it is created once in the static constructor.
    /// </summary>
    public static ChannelPool Pool { get; private set; }

    private Discovery.ProbeListener ServerWatcher;
    /// <summary>
    /// Destroy sets this before it takes SyncRoot, so the keep-alive wait, Poll loops and address
    /// lookups can see a shutdown without holding the lock.
    /// </summary>
    private ManualResetEvent DestroyPending;

    private readonly string Application;
    private readonly int EmployeeID;

    private readonly string Domain;
    private readonly Discovery.ServerLocator Locator;

    public Service.ClientService Callback { get; private set; }

    /// <summary>
    /// Reports Closed when there is no proxy; otherwise it passes on the state of the underlying
    /// channel.
    /// </summary>
    public CommunicationState State
    {
        get
        {
            if (Channel == null)
            {
                return CommunicationState.Closed;
            }

            return Channel.State;
        }
    }

    private Service.IServerService Proxy { get; set; }
    /// <summary>
    /// The proxy made by CreateChannel also implements IClientChannel, so this cast gives access to
    /// Close, Abort, its state and its events.
    /// </summary>
    private IClientChannel Channel
    {
        get
        {
            return (IClientChannel) Proxy;
        }
    }
    public bool Destroyed { get; private set; }

    public EndpointAddress Endpoint { get; private set; }
    public string Region { get; private set; }

    public bool Connected
    {
        get
        {
            return State == CommunicationState.Opened;
        }
    }

    /// <summary>
    /// An open net.pipe link counts as Connected but not as remote, so discovery and the beacon go
    /// on trying to move to a net.tcp server.
    /// </summary>
    private bool ConnectedToRemote
    {
        get
        {
            return
                Connected &&
                Endpoint.Uri.Scheme == "net.tcp";
        }
    }

    static ServerChannel()
    {
        Pool = new ChannelPool();
    }
    /// <summary>
    /// ChannelPool.Take calls this. It starts the beacon watcher, the keep-alive thread and the
    /// first connect task, then returns before any connection exists.
    /// </summary>
    private ServerChannel(Registration registration, string region)
    {
        Domain = registration.Domain;
        Application = registration.Application;
        EmployeeID = registration.EmployeeID;
        Region = region;

        Callback = new Service.ClientService(this);

        DestroyPending = new ManualResetEvent(false);
        Locator = new Discovery.ServerLocator();

        // Called when a server in this region announces itself on the network.
        ServerWatcher = Discovery.Beacon.Watch(
            Region,
            probe =>
        {
            EndpointAddress address = probe.ReplyTo.CreateEndpointAddress();

            Network.Log(
                LogLevel.Info,
                "Server at {0} came online.",
                address.Uri);

            lock (SyncRoot)
            {
                // A net.tcp announcement while the channel is not on a remote server wins, even
                // over an open pipe link, because Connect(address) drops the pipe link first.
                if (
                    !ConnectedToRemote &&
                    address.Uri.Scheme == "net.tcp")
                {
                    Connect(address);
                    return;
                }

                // Other announcements matter only while the channel is disconnected: a new address
                // gets a fresh connect, and the known endpoint is reopened.
                if (!Connected)
                {
                    if (Endpoint != address)
                    {
                        Connect(address);
                    }
                    else
                    {
                        Reconnect();
                    }

                    return;
                }
            }
        });

        Network.AvailabilityChanged += NetworkChange_NetworkAvailabilityChanged;

        new Thread(
            () =>
        {
            try
            {
                while (!Destroyed)
                {
                    // Wakes every nine minutes, or at once when Destroy sets DestroyPending, and
                    // the loop then re-checks Destroyed.
                    DestroyPending.WaitOne(TimeSpan.FromMinutes(9));
                    lock (SyncRoot)
                    {
                        if (
                            !Destroyed &&
                            Connected)
                        {
                            // One attempt only, so a dead server makes Do return instead of
                            // blocking while this thread holds SyncRoot.
                            Do(
                                service =>
                            {
                                service.KeepAlive();
                            }, 1);
                        }
                    }
                }
            }
            catch (ThreadAbortException)
            {
                // This is OK, it just means keep alive thread was
                // terminated by framework.
            }
            catch (Exception ex)
            {
                Network.Log(
                    LogLevel.Error,
                    "Keep alive thread failed: {0}.",
                    ex);
            }
        })
        {
            Name = "otpnet KeepAlive Thread"
        }.Start();

        // The first connect runs on a pool thread so the constructor does not block on discovery;
        // if it fails, Poll retries with backoff.
        Task.Factory.StartNew(() =>
        {
            try
            {
                if (!Connect())
                {
                    Poll(() =>
                    {
                        return Connect();
                    });
                }
            }
            catch (Exception ex)
            {
                Network.Log(
                    LogLevel.Error,
                    "Server channel initial connect failed: {0}.",
                    ex);
            }
        });
    }

    /// <summary>
    /// Closes and clears the current channel, raises ConnectionClosed, and with reconnect set
    /// searches for a server again; it does nothing when there is no channel.
    /// </summary>
    public void Disconnect(bool reconnect = false)
    {
        lock (SyncRoot)
        {
            if (Channel != null)
            {
                // The handlers are removed before Close so that this deliberate close does not run
                // Channel_Closed, which would start a second reconnect.
                Channel.Closed -= Channel_Closed;
                Channel.Faulted -= Channel_Faulted;

                // Read before Close, because after Close the state is no longer Opened and the log
                // line below would be skipped.
                bool connected = Connected;

                try
                {
                    // Mono's net.tcp never completes a graceful close of a duplex session, so the
                    // wait is short before the Abort below.
                    Channel.Close(TimeSpan.FromSeconds(2));
                }
                catch (Exception ex)
                {
                    Channel.Abort();
                    Network.Log(
                        LogLevel.Trace,
                        "Failed to disconnect from server gracefully: {0}",
                        ex);
                }

                if (connected)
                {
                    Network.Log(
                        LogLevel.Info,
                        "Disconnected from server at {0}.",
                        Channel.RemoteAddress.Uri);
                }

                // With Proxy null, State reports Closed and any Do caller waits on SyncRoot until
                // Connect pulses.
                Proxy = null;

                if (ConnectionClosed != null)
                {
                    // Handlers run on a task, so they never execute while this thread holds
                    // SyncRoot.
                    Task.Factory.StartNew(() =>
                    {
                        try
                        {
                            ConnectionClosed();
                        }
                        catch (Exception ex)
                        {
                            Network.Log(
                                LogLevel.Error,
                                "Connection closed handler failed: {0}.",
                                ex);
                        }
                    });
                }

                if (reconnect)
                {
                    if (!Connect())
                    {
                        Poll(() =>
                        {
                            return Connect();
                        });
                    }
                }
            }
        }
    }

    /// <summary>
    /// Runs on a pool thread: it tries a connect, then calls Do with no attempt limit, which waits
    /// for a channel and retries communication errors until it succeeds or the channel is
    /// destroyed. Other exceptions fault the returned task.
    /// </summary>
    public Task Run(Action<Service.IServerService> predicate)
    {
        return Task.Factory.StartNew(() =>
        {
            Connect();
            Do(x =>
            {
                predicate(x);
            });
        });
    }
    /// <summary>
    /// Same as Run, but the task carries the result of the predicate, or default(T) if the channel
    /// was destroyed first.
    /// </summary>
    public Task<T> Run<T>(Func<Service.IServerService, T> predicate)
    {
        return Task.Factory.StartNew(() =>
        {
            Connect();
            return Do(x =>
            {
                return predicate(x);
            });
        });
    }

    /// <summary>
    /// Searches for endpoints and connects to the first one that accepts. It returns true at once
    /// when already on a net.tcp server.
    /// </summary>
    private bool Connect()
    {
        lock (SyncRoot)
        {
            if (ConnectedToRemote)
            {
                // We are already connected to a server.
                return true;
            }

            // While a pipe link is up this search is a background upgrade, so it logs at Trace
            // instead of Debug.
            LogLevel log = Connected ? LogLevel.Trace : LogLevel.Debug;
            // Lives for one Connect call, so an IP address reached by more than one lookup is sent
            // to the Locator only once.
            Dictionary<string, EndpointAddress[]> cache = new Dictionary<string, EndpointAddress[]>();

            EndpointAddress[] endpoints = new EndpointAddress[0];
            Func<string, EndpointAddress[]> getAddresses =
                (string server) =>
                {
                    var addresses = new List<EndpointAddress>();
                    // Zero timeout: this only checks whether Destroy has started and returns no
                    // addresses if it has.
                    if (DestroyPending.WaitOne(0))
                    {
                        return addresses.ToArray();
                    }

                    try
                    {
                        server = server.ToLower();
                        // Loopback aliases are swapped for the host name so the Locator sees the
                        // real IPv4 addresses of this machine, unless otpnet runs on loopback.
                        if (
                            (server == "localhost" ||
                            server == "." ||
                            server == "127.0.0.1") &&
                            !System.Net.IPAddress.IsLoopback(Network.IPAddresses[0]))
                        {
                            server = System.Net.Dns.GetHostName();
                        }

                        // Only IPv4 addresses are passed to the Locator.
                        var result = System.Net.Dns.GetHostAddresses(server)
                            .Where(x => x.AddressFamily == System.Net.Sockets.AddressFamily.InterNetwork);

                        if (result != null)
                        {
                            // Resolve addresses of client's domain controller.
                            foreach (System.Net.IPAddress address in result)
                            {
                                if (!cache.ContainsKey(address.ToString()))
                                {
                                    cache.Add(address.ToString(), Locator.Find(
                                        Region,
                                        address));
                                }

                                addresses.AddRange(cache[address.ToString()]);
                                if (addresses.Count == 0)
                                {
                                    Network.Log(
                                        log,
                                        "Found no endpoints at {0} ({1}).",
                                        server,
                                        address);
                                }
                            }
                        }
                        else
                        {
                            Network.Log(
                                log,
                                "Could not resolve addresses for {0}.",
                                server);
                        }
                    }
                    catch (Exception ex)
                    {
                        Network.Log(
                            log,
                            "Failed to send unicast probe to {0}: {1}",
                            server,
                            ex);
                    }

                    return addresses.ToArray();
                };

            // A server named under "otpnetServer" in the registry replaces the domain and locator
            // search entirely.
            string userSpecifiedServer = OtpnetRegHelper.GetKeyValue<string>("otpnetServer", "", false);

            if (userSpecifiedServer != "")
            {
                endpoints = getAddresses(userSpecifiedServer);
            }
            else
            {
                // Get name of client's domain.
                string domain = (Domain ?? "")
                    .Split('\\')
                    .FirstOrDefault();

                if ((domain ?? "") != "")
                {
                    endpoints = getAddresses(domain);
                }

                // When the domain gave no net.tcp endpoint, the locator's general result replaces
                // the list, pipe entries included.
                if (!endpoints.Any(x => x.Uri.Scheme == "net.tcp"))
                {
                    // Sent unicast ping to general, unknown IP addresses.
                    endpoints = Locator.Find(Region, null);
                }
            }

            // Last resort, used only while nothing is open: query this machine's first network
            // address.
            if (
                endpoints.Length == 0 &&
                !Connected)
            {
                endpoints = getAddresses(Network.IPAddresses[0].ToString());
            }

            if (endpoints.Length > 0)
            {
                Network.Log(
                    log,
                    "Found {0} endpoint{1}.",
                    endpoints.Length,
                    endpoints.Length == 1 ?
                        "" :
                        "s");

                // Descending order by scheme puts "net.tcp" before "net.pipe", because 't' sorts
                // after 'p', so remote servers are tried first.
                foreach (EndpointAddress epAddress in endpoints.OrderByDescending(x => x.Uri.Scheme))
                {
                    // Do not connect to anything if already connected to remote server (Tcp).
                    if (!Connected || epAddress.Uri.Scheme == "net.tcp")
                    {
                        Network.Log(
                            log,
                            "Connecting to {0}.",
                            epAddress);

                        if (Connect(epAddress))
                        {
                            return true;
                        }
                    }
                }

                Network.Log(
                    log,
                    "Could not connect to any of the available endpoints.");
            }
            else
            {
                Network.Log(
                    log,
                    "Found no endpoints.");
            }
            
            return false;
        }
    }
    /// <summary>
    /// Opens a duplex channel to one endpoint and registers this client with the server. If that
    /// fails, it restores the previous Proxy and Endpoint and returns false. It throws if a net.tcp
    /// connection is already open.
    /// </summary>
    private bool Connect(EndpointAddress endpoint)
    {
        lock (SyncRoot)
        {
            bool droppedLocal = Connected;
            if (ConnectedToRemote)
            {
                // We are already connected to a server.
                throw new InvalidOperationException("There is already an open connection to a remote server.");
            }
            else if (Connected)
            {
                // We have previously connected to the (local) server.
                Disconnect();
            }

            // After a pipe link is dropped above, Disconnect has already nulled Proxy, so oldProxy
            // is null and only oldEndpoint matters for the later Reconnect.
            var oldProxy = Proxy;
            var oldEndpoint = Endpoint;

            LogLevel log = Connected ? LogLevel.Trace : LogLevel.Info;
            Endpoint = endpoint;

            InstanceContext context = new InstanceContext(Callback);

            System.ServiceModel.Channels.Binding binding;
            if (endpoint.Uri.Scheme == "net.pipe")
            {
                // Transport security is used only when the endpoint carries an identity; without
                // one, the binding runs with no security.
                binding = new NetNamedPipeBinding(endpoint.Identity == null ? NetNamedPipeSecurityMode.None : NetNamedPipeSecurityMode.Transport);
            }
            else
            {
                binding = new NetTcpBinding(endpoint.Identity == null ? SecurityMode.None : SecurityMode.Transport);
            }
            binding = Helpers.WithoutTransactionFlow(binding);

            Proxy = new DuplexChannelFactory<Service.IServerService>(
                context,
                binding,
                endpoint
            ).CreateChannel();

            // Each call gets a one-minute limit; a TimeoutException is one of the errors Do treats
            // as a communication failure.
            Channel.OperationTimeout = TimeSpan.FromMinutes(1);

            // One attempt: on a communication error Do returns null, which Do<bool> turns into
            // false, so the rollback below runs.
            if (Do<bool>(service =>
            {
                try
                {
                    service.Connect(Domain, Application, EmployeeID);
                }
                catch (FaultException)
                {
                    // Do rethrows service faults; a refused registration rolls back like a failed one.
                    return false;
                }
                return true;
            }, 1))
            {
                // Handlers are attached only after registration succeeds, so a failed attempt does
                // not trigger Channel_Closed.
                Channel.Closed += Channel_Closed;
                Channel.Faulted += Channel_Faulted;

                Network.Log(
                    log,
                    "Connected to server at {0} on domain \"{1}\".",
                    endpoint.Uri,
                    Domain);

                Network.Log(
                    log,
                    "Communication restricted to region: " + Region);

                if (ConnectionOpened != null)
                {
                    Task.Factory.StartNew(() =>
                    {
                        try
                        {
                            ConnectionOpened();
                        }
                        catch (Exception ex)
                        {
                            Network.Log(
                                LogLevel.Error,
                                "Connection opened handler failed: {0}.",
                                ex);
                        }
                    });
                }

                // Wakes threads in Do that are waiting for a channel to appear.
                Monitor.PulseAll(SyncRoot);
                return true;
            }

            Channel.Abort();

            Proxy = oldProxy;
            Endpoint = oldEndpoint;

            // If this call closed a working pipe link and the new endpoint refused, Poll reopens
            // the restored endpoint in the background.
            if (droppedLocal)
            {
                // The local link was closed above; bring it back in the background.
                Poll(() =>
                {
                    return Reconnect();
                });
            }

            return false;
        }
    }
    /// <summary>
    /// Reopens the last endpoint if nothing is open. It returns true when already connected and
    /// false when no endpoint was ever set.
    /// </summary>
    private bool Reconnect()
    {
        lock (SyncRoot)
        {
            if (Connected)
            {
                // We are already connected to a server.
                return true;
            }
            else if (Endpoint == null)
            {
                // We haven't connected before.
                return false;
            }
            
            Disconnect();
            return Connect(Endpoint);
        }
    }
    
    /// <summary>
    /// Stops all background work and closes the connection. Repeated calls do the full cleanup only
    /// once, because the Destroyed flag is checked under the lock.
    /// </summary>
    private void Destroy()
    {
        DestroyPending.Set();
        Locator.Disable();

        lock (SyncRoot)
        {
            if (!Destroyed)
            {
                Destroyed = true;
                DestroyPending.Set();

                Disconnect();
                ServerWatcher.Close();

                Network.AvailabilityChanged -= NetworkChange_NetworkAvailabilityChanged;
                // Threads waiting in Do wake, see Destroyed and return null.
                Monitor.PulseAll(SyncRoot);
            }
        }
    }

    /// <summary>
    /// Runs only when the channel closes unexpectedly, because Disconnect removes this handler
    /// before a deliberate close.
    /// </summary>
    private void Channel_Closed(object sender, EventArgs e)
    {
        Network.Log(
            LogLevel.Info,
            "Disconnected from server. Attempting to reconnect.");

        Disconnect(true);
    }
    /// <summary>
    /// Aborting moves the faulted channel to Closed, which raises Closed, and Channel_Closed then
    /// starts the reconnect.
    /// </summary>
    private void Channel_Faulted(object sender, EventArgs e)
    {
        Channel.Abort();
    }

    private delegate object DoHandler(Service.IServerService service);
    /// <summary>
    /// Runs the predicate on the current proxy under SyncRoot. If there is no channel, it waits for
    /// a pulse from Connect or Destroy. On a communication error it aborts the channel, then either
    /// gives up or waits for a new one. attempts 0 means no limit; with attempts 1, the first
    /// failure returns null. It returns null once the channel is destroyed.
    /// </summary>
    private object Do(DoHandler predicate, int attempts = 0)
    {
        lock (SyncRoot)
        {
            int tries = 0;
            while (!Destroyed)
            {
                var channel = Channel;
                if (channel == null)
                {
                    Monitor.Wait(SyncRoot);
                    if (Destroyed)
                    {
                        break;
                    }

                    continue;
                }

                try
                {
                    tries++;
                    return predicate(Proxy);
                }
                catch (Exception ex)
                {
                    // A FaultException is a fault reported by the service. It derives from
                    // CommunicationException, so it is excluded first and rethrown instead of
                    // retried.
                    if (
                        !(ex is FaultException) && (
                        ex is EndpointNotFoundException ||
                        ex is TimeoutException ||
                        ex is ChannelTerminatedException ||
                        ex is CommunicationObjectFaultedException ||
                        ex is ProtocolException ||
                        ex is CommunicationException))
                    {
                        channel.Abort();

                        // Server cannot be reached. Wait, and then retry.
                        Network.Log(
                            LogLevel.Trace,
                            "Client: Remote call failed: {0}",
                            ex);

                        if (
                            attempts > 0 &&
                            tries >= attempts)
                        {
                            return null;
                        }
                        else
                        {
                            // The abort can already have run Channel_Closed on this thread and
                            // replaced or cleared the channel; in that case the loop runs again at
                            // once instead of waiting.
                            if (Channel == channel)
                            {
                                Monitor.Wait(SyncRoot);
                            }
                        }
                    }
                    else
                    {
                        // Request failed, but don't attempt to retry.
                        Network.Log(ex);
                        throw;
                    }
                }
            }

            // Service has been destroyed.
            return null;
        }
    }
    private void Do(Action<Service.IServerService> callback, int attempts = 0)
    {
        Do(new DoHandler(x =>
        {
            callback(x);
            return null;
        }), attempts);
    }
    /// <summary>
    /// A null result becomes default(T); for example, a failed Do&lt;bool&gt; yields false.
    /// </summary>
    private T Do<T>(Func<Service.IServerService, T> callback, int attempts = 0)
    {
        object result = Do(new DoHandler(x =>
        {
            return callback(x);
        }), attempts);

        if (result == null)
        {
            result = default(T);
        }

        return (T) result;
    }
    /// <summary>
    /// Repeats the callback under SyncRoot on a pool thread until it returns true, the channel is
    /// destroyed, or DestroyPending is set. The wait doubles from 250 ms (250, 500, 1000, ...) up
    /// to a cap of five minutes: after 256000 ms the next value, 512000, is cut to 300000.
    /// </summary>
    private void Poll(Func<bool> callback)
    {
        if (DestroyPending.WaitOne(0))
        {
            return;
        }

        int wait = 250;
        Task.Factory.StartNew(() =>
        {
            try
            {
                while (true)
                {
                    lock (SyncRoot)
                    {
                        if (Destroyed || callback())
                        {
                            break;
                        }
                    }

                    if (DestroyPending.WaitOne(wait))
                    {
                        break;
                    }

                    wait *= 2;
                    if (wait > TimeSpan.FromMinutes(5).TotalMilliseconds)
                    {
                        wait = (int) TimeSpan.FromMinutes(5).TotalMilliseconds;
                    }
                }
            }
            catch (Exception ex)
            {
                Network.Log(
                    LogLevel.Error,
                    "Poll callback failed: {0}.",
                    ex);
            }
        });
    }

    /// <summary>
    /// Drops the connection when the network goes away and reopens the last endpoint when it
    /// returns.
    /// </summary>
    private void NetworkChange_NetworkAvailabilityChanged(object sender, System.Net.NetworkInformation.NetworkAvailabilityEventArgs e)
    {
        if (e.IsAvailable)
        {
            Network.Log(
                LogLevel.Info,
                "Network became available.");

            Reconnect();
        }
        else
        {
            Network.Log(
                LogLevel.Info,
                "Network became unavailable.");

            Disconnect();
        }
    }

    /// <summary>
    /// Holds one channel per region with a reference count, so callers that use the same region
    /// share a connection.
    /// </summary>
    public class ChannelPool
    {
        private Object SyncRoot;
        private Dictionary<ServerChannel, int> Channels { get; set; }

        public ChannelPool()
        {
            Channels = new Dictionary<ServerChannel, int>();
            SyncRoot = new Object();
        }

        public ServerChannel Take(string region = null)
        {
            // A null or empty region falls back to Server.DefaultRegion.
            region = (region != null && region != "" ) ? region : Server.DefaultRegion;

            ServerChannel channel = null;
            lock (SyncRoot)
            {
                channel = Channels
                    .Select(x => x.Key)
                    .FirstOrDefault(x => x.Region == region);
                if (channel == null)
                {
                    channel = new ServerChannel(Network.My, region);
                    // A new channel starts with a count of 1; each later Take for the same region
                    // adds one.
                    Channels.Add(channel, 1);
                }
                else
                {
                    Channels[channel]++;
                }
            }

            return channel;
        }
        /// <summary>
        /// Each Release undoes one Take; at zero the channel is removed and destroyed. A channel
        /// the pool does not hold is destroyed directly.
        /// </summary>
        public void Release(ServerChannel channel)
        {
            lock (SyncRoot)
            {
                if (Channels.ContainsKey(channel))
                {
                    Channels[channel]--;

                    if (Channels[channel] == 0)
                    {
                        Channels.Remove(channel);
                        channel.Destroy();
                    }
                }
                else
                {
                    channel.Destroy();
                }
            }
        }

        /// <summary>
        /// The predicate runs while the pool lock is held, so Take and Release wait until it
        /// returns.
        /// </summary>
        public void Do(Action<ServerChannel[]> predicate)
        {
            lock (SyncRoot)
            {
                predicate(
                    Channels
                        .Select(x => x.Key)
                        .ToArray());
            }
        }
    }
    }
}
