/*
 * Hosts a WCF service for one region, over named pipes when constructed as local and over
 * unsecured TCP otherwise, and advertises each address it listens on through a Beacon. Start and
 * Stop flip a Running flag and tie the host's life to network availability: the host is built when
 * the network comes up and torn down when it goes away, while Running stays set. CreateServer and
 * DestroyServer both key on whether Host is null, so repeated calls add nothing. Teardown hides
 * the beacons, stops accepting clients, tells each client it is going offline, then closes them
 * all under one shared deadline before closing the host.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.NetworkInformation;
using System.Net.Sockets;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.ServiceModel.Description;
using System.Threading;
using otpnet.Discovery;
using otpnet.Service;
using otpnet.Threading;
using otpnet.Wcf;

namespace otpnet
{
    public sealed class Server : IDisposable
    {
        public int MessageGuid;
        public static string DefaultRegion { get; private set; }
        public List<ClientChannel> Clients { get; private set; }
        public bool AllowLockRestoration { get; private set; }
        public object ClientsSyncRoot { get; private set; }
        public Dictionary<string, RemoteLock> Locks { get; private set; }
        public object SyncRoot { get; private set; }
        public string Region { get; private set; }
        public bool AcceptingClients { get; private set; }


        private ServiceHost Host { get; set; }
        private List<Beacon> Beacons { get; } = new List<Beacon>();
        private bool Running { get; set; }
        private ManualResetEvent LockRestoreController { get; set; }
        private string Protocol { get; set; }
        public readonly string Guid;

        static Server()
        {
            DefaultRegion = OtpnetRegHelper.GetKeyValue<string>("otpnetRegion", "otpnet\\1", true);
        }

        public Server(string region = null, bool local = false)
        {
            Protocol = local ? "net.pipe" : "net.tcp";
            Region = region ?? DefaultRegion;
            ClientsSyncRoot = new object();
            Locks = new Dictionary<string, RemoteLock>();
            SyncRoot = new object();
            MessageGuid = 1;
            // The GUID goes into the named-pipe address, so two local servers get different pipe
            // names.
            Guid = System.Guid.NewGuid().ToString();
        }

        public void Start()
        {
            if (!Running)
            {
                Network.AvailabilityChanged += NetworkChange_NetworkAvailabilityChanged;
                CreateServer();
                Running = true;
            }
        }

        public void Stop()
        {
            if (Running)
            {
                Network.AvailabilityChanged -= NetworkChange_NetworkAvailabilityChanged;
                DestroyServer();
                Running = false;
            }
        }

        /// <summary>
        /// Unlike Stop, this leaves Running unchanged; DestroyServer returns at once when Host is
        /// null, so Dispose after Stop only repeats the unsubscribe.
        /// </summary>
        public void Dispose()
        {
            Network.AvailabilityChanged -= NetworkChange_NetworkAvailabilityChanged;
            DestroyServer();
        }

        private void CreateServer()
        {
            if (Host == null)
            {
                // Each new host starts with an empty client list and accepts clients until
                // DestroyServer clears the flag.
                Clients = new List<ClientChannel>();
                AcceptingClients = true;

                // The base address uses localhost; the endpoints actually listened on are the
                // per-address ones added below.
                var address = GetURIForAddress("localhost");
                Host = new ServiceHost(typeof(ServerService), address);

                var contract = ContractDescription.GetContract(typeof(IServerService));

                foreach (var uri in GetURIsForProtocol())
                {
                    var contract2 = contract;
                    var binding = Helpers.WithoutTransactionFlow(Protocol == "net.pipe" ? (Binding)new NetNamedPipeBinding(NetNamedPipeSecurityMode.None) : new NetTcpBinding(SecurityMode.None));
                    var endpoint = new ServiceEndpoint(contract2, binding, new EndpointAddress(uri))
                    {
                        ListenUriMode = ListenUriMode.Unique
                    };

                    // ListenUriMode.Unique lets WCF pick a unique listen address, for TCP an
                    // unused port when the configured port is 0, which is why the real URIs are
                    // read from the channel dispatchers only after Open.
                    Host.AddServiceEndpoint(endpoint);
                }

                Host.Description.Behaviors.Add(new DepedencyInjectionServiceBehavior(this));

                // Created unsignaled for each host and set at the end of DestroyServer, so
                // anything waiting on it is released once the host is gone.
                LockRestoreController = new ManualResetEvent(false);
                Host.Open();

                foreach (var uri in Host.ChannelDispatchers.Select(x => x.Listener.Uri))
                {
                    Network.Log(LogLevel.Info, "Server started at {0}.", uri);

                    // One beacon per actual listener, carrying that listener's URI and this
                    // server's region.
                    var beacon = new Beacon(uri, Region);
                    Beacons.Add(beacon);
                    beacon.Shine();

                }

                Network.Log(LogLevel.Info, "Discoverable in region \"{0}\".", Region);
            }
        }

        Uri GetURIForAddress(string address)
        {
            if (Protocol == "net.pipe")
            {
                return new Uri($"{Protocol}://{address}/otpnet/{Guid}");
            }
            else
            {
                // The port comes from the otpnetPort setting, defaulting to 0; with the Unique
                // listen mode, 0 gets a system-assigned port.
                return new Uri($"{Protocol}://{address}:{OtpnetRegHelper.GetKeyValue<int>("otpnetPort", 0, false)}/otpnet");
            }
        }

        Uri[] GetURIsForProtocol()
        {
            if (Protocol == "net.pipe")
            {
                // A named pipe needs only one endpoint, so just the first network address is used;
                // TCP gets one endpoint per address.
                return new[] { GetURIForAddress(Network.IPAddresses[0].ToString()) };
            }
            else
            {
                return Network.IPAddresses.Select(x => GetURIForAddress(x.ToString())).ToArray();
            }
        }

        private void DestroyServer()
        {

            if (Host != null)
            {
                // Beacons go first so that no new client discovers the server while it shuts down.
                Beacons.ForEach(x => x.Destroy());
                Beacons.Clear();

                AcceptingClients = false;

                // Remote invoke the necessary methods on clients instructing
                // them to abort

                List<ClientChannel> clients;
                // The list is copied and cleared under the lock so the notifications below run
                // without holding it.
                lock (ClientsSyncRoot)
                {
                    clients = Clients.ToList();
                    Clients.Clear();
                }

                foreach (var client in clients)
                {
                    try
                    {
                        client.Do(x =>
                        {
                            x.NotifyOffline();
                        });
                    }
                    catch (Exception ex)
                    {
                        // A client that cannot be notified is aborted; it is still in the
                        // snapshot, so Close is called on it below too.
                        client.Abort();
                        Network.Log(LogLevel.Trace, "Failed to disconnect from client gracefully: {0}", ex);
                    }
                }

                // All are told before any is closed, so that they leave together, within 5 seconds
                // (see ClientChannel.Close).
                var until = DateTime.UtcNow.AddSeconds(5);
                clients.ForEach(x => x.Close(until));

                try
                {
                    Host.Close();
                }
                catch (Exception ex)
                {
                    // Abort forces the host down when a graceful close throws, so Host can still
                    // be reset to null.
                    Host.Abort();
                    Network.Log(LogLevel.Trace, "Failed to close server gracefully: {0}", ex);
                }

                Host = null;
                LockRestoreController.Set();
                Network.Log(LogLevel.Info, "Server stopped.");
            }
        }

        private void NetworkChange_NetworkAvailabilityChanged(object sender, NetworkAvailabilityEventArgs e)
        {
            if (e.IsAvailable)
            {
                Network.Log(LogLevel.Info, "Network became available.");

                // While local DNS actually exists, the network is not yet ready
                while (Dns.GetHostEntry(Dns.GetHostName()).AddressList.Where(x => x.AddressFamily == AddressFamily.InterNetwork).First().ToString() == "127.0.0.1")
                {
                    // The loop polls every 100 ms until the first IPv4 address from DNS is no
                    // longer loopback; with no IPv4 address at all, First throws.
                    Thread.Sleep(100);
                }

                // CreateServer does nothing if a host already exists, so a repeated availability
                // event does not open a second one.
                CreateServer();
            }
            else
            {
                Network.Log(LogLevel.Info, "Network became unavailable.");
                // Running stays true here, so a later Stop still unsubscribes from availability
                // changes.
                DestroyServer();
            }
        }
    }
}
