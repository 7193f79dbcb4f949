using otpnet;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Sockets;

namespace otpnet.Discovery
{
    /// <summary>
    /// Provides a Server beacon that will respond to probes in a background thread.
    /// </summary>
    internal class Beacon
    {
        private ProbeListener Listener;
        private List<string> Received;
        private object SyncRoot;
        private Dictionary<string, object> ProbeLocks;

        private static List<IPAddress> _BroadcastAddress;
        public static List<IPAddress> BroadcastAddresses
        {
            get
            {
                if (_BroadcastAddress == null)
                {
                    _BroadcastAddress = new List<IPAddress>();
                    foreach (var broadcastIpAddr in Network.IPAddresses)
                    {
                        IPAddress subnetMask = null;
                        foreach (System.Net.NetworkInformation.NetworkInterface netInterface in System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces())
                        {
                            foreach (System.Net.NetworkInformation.UnicastIPAddressInformation addrInfo in netInterface.GetIPProperties().UnicastAddresses)
                            {
                                if (addrInfo.Address.ToString() == broadcastIpAddr.ToString())
                                    subnetMask = addrInfo.IPv4Mask;
                                if (subnetMask != null)
                                    break;
                            }
                            if (subnetMask != null)
                                break;
                        }
                        if (subnetMask != null)
                        {
                            byte[] invertedAddress = new byte[4];
                            byte[] broadcastAddress = new byte[4];
                            for (int i = 0; i < 4; i++)
                            {   //inverse the subnetmask, then and it with the address to get the max address, send to that address for broadcast
                                invertedAddress[i] = (byte)~subnetMask.GetAddressBytes().ElementAt(i);
                                broadcastAddress[i] = (byte)(broadcastIpAddr.GetAddressBytes().ElementAt(i) | invertedAddress[i]);
                            }
                            _BroadcastAddress.Add(new IPAddress(broadcastAddress));
                        }
                        else
                            Network.Log(LogLevel.Info, "Broadcast address not found for {0}.".Fill(broadcastIpAddr.ToString()));
                    }
                    if (_BroadcastAddress.Count == 0)
                        _BroadcastAddress.Add(MulticastAddressGroup);//fall back, incase there's just no broadcast, although multicast shouldn't work either.
                }
                return _BroadcastAddress;
            }
        }
        
        private static bool? _UseBroadcast;
        public static bool UseBroadcast
        {
            get
            {
                if (!_UseBroadcast.HasValue)
                    _UseBroadcast = OtpnetRegHelper.GetKeyValue<bool>("otpnetBroadcast", false, false);
                return _UseBroadcast.Value;
            }
            set
            {
                if (value != _UseBroadcast)
                {
                    _UseBroadcast = value;
                    OtpnetRegHelper.SetKeyValue<bool>("otpnetBroadcast", value, true);
                }
            }
        }
        public static IPAddress MulticastAddressGroup { get { return IPAddress.Parse("239.192.250.250"); } }
        private string Region;
        private string UriString;
        private bool Local;

        /// <summary>
        /// Initializes a new instance of the <see cref="Beacon"/> class.
        /// </summary>
        /// <param name="uri">The Target Service Uri.</param>
        /// <param name="region">Target Service Region.</param>
        public Beacon(Uri uri, string region)
        {
            SyncRoot = new object();
            Region = region;
            UriString = uri.ToString();
            Local = uri.Scheme == "net.pipe";
            ProbeLocks = new Dictionary<string, object>();
            Received = new List<string>();
            Listener = new ProbeListener(Network.DiscoveryPort, Region, ProbeAction.ClientHello);
            Listener.ProbeReceived += Respond;
        }

        public void Shine()
        {
            Listener.Open();
            Signal();
        }

        public void Destroy()
        {
            Listener.Close();
            Listener = null;
        }

        private void Respond(Probe probe)
        {
            if (Local && Network.IPAddresses.Where(x => probe.ReplyTo.IPAddresses.Any(y => y.ToString() == x.ToString())).Count() == 0)
            {
                return;
            }

            lock (SyncRoot)
            {
                if (!ProbeLocks.ContainsKey(probe.ID)) { ProbeLocks.Add(probe.ID, new object()); }
            }
            lock (ProbeLocks[probe.ID])
            {
                lock (SyncRoot)
                {
                    if (Received.Contains(probe.ID)) { return; }
                }

                var response = Helpers.Serialize(new ProbeMatch()
                {
                    Endpoint = new ProbeEndpoint()
                    {
                        IPAddress = Network.IPAddresses[0].ToString(), //set to first Ip in list for back compat.
                        IPAddresses = Network.IPAddresses.Select(x => x.ToString()).ToArray(),
                        Port = 0,
                        Uri = UriString,
                    },
                    ProbeID = probe.ID,
                });
                foreach (string ip in probe.ReplyTo.IPAddresses)
                {
                    TcpClient client = new TcpClient();
                    try
                    {
                        client.Connect(IPAddress.Parse(ip), probe.ReplyTo.Port);
                        using (NetworkStream stream = client.GetStream())
                        {
                            stream.Write(BitConverter.GetBytes(response.Length), 0, 4); //send length in first 4 bytes so remote client knows how many to listen for.
                            stream.Write(response, 0, response.Length); //send header + response
                            lock (SyncRoot) { Received.Add(probe.ID); }
                        }

                        if (probe.Broadcasted && !UseBroadcast)
                        {
                            Network.Log(LogLevel.Info, "Received probe that was sent via broadcast. This should only happen when a multicast fails to respond. Switching server to Broadcast Mode. To switch back, update the registry key \"otpnetBroadcast\" and restart the service.");
                            UseBroadcast = true;
                        }
                        Network.Log(LogLevel.Trace, "Responded to probe [ID={0}].", probe.ID);
                        continue;
                    }
                    catch (SocketException sex)
                    {
                        if (sex.SocketErrorCode == SocketError.TimedOut)
                        {
                            Network.Log(LogLevel.Trace, "Failed to connect to probe [ID={0}]: Connection Attempt Timed Out: This can occur when the client provided a reply IP address ({1}) that is not accessible from this server. Try updating the client machine to the latest otpnet version that provides multi network support.", probe.ID, ip);
                        }
                        else
                        {
                            Network.Log(LogLevel.Warn, "Failed to respond to probe [ID={0}]: {1}", probe.ID, sex.ToString());//only log errors that aren't timeouts.
                        }
                        continue;
                    }
                    catch (Exception ex)
                    {
                        Network.Log(LogLevel.Trace, "Failed to respond to probe [ID={0}]: {1}", probe.ID, ex.ToString());
                        continue;
                    }
                    finally
                    {
                        client.Close();
                    }
                }
            }
        }
        private void Signal()
        {
            var probe = new Probe()
            {
                Region = Region,
                ReplyTo = new ProbeEndpoint()
                {
                    IPAddress = Network.IPAddresses[0].ToString(), //set to first Ip in list for back compat.
                    IPAddresses = Network.IPAddresses.Select(x => x.ToString()).ToArray(),
                    Port = 0,
                    Uri = UriString
                },
                Verb = ProbeAction.ServerHello,
            };
            using (var client = new UdpClient(AddressFamily.InterNetwork))
            {
                // Multicast leaves on the interface the listeners joined the group on.
                client.Client.SetSocketOption(SocketOptionLevel.IP, SocketOptionName.MulticastInterface, Network.IPAddresses[0].GetAddressBytes());
                client.EnableBroadcast = true;
                var buffer = Helpers.Serialize(probe);
                if (new Uri(UriString).Scheme == "net.pipe")
                {
                    client.Send(buffer, buffer.Length, new IPEndPoint(Network.IPAddresses[0], Network.DiscoveryPort));
                    Network.Log(LogLevel.Trace, "Message unicasted locally:{0} for net.pipe", Network.IPAddresses[0]);
                }
                else if (UseBroadcast)
                {
                    foreach (IPAddress broadcastIp in BroadcastAddresses)
                    {
                        client.Send(buffer, buffer.Length, new IPEndPoint(broadcastIp, Network.DiscoveryPort));
                        Network.Log(LogLevel.Trace, "Message broadcasted for net.tcp on {0}", broadcastIp);
                    }
                }
                else
                {
                    client.Send(buffer, buffer.Length, new IPEndPoint(MulticastAddressGroup, Network.DiscoveryPort));
                    Network.Log(LogLevel.Trace, "Message multicasted for net.tcp on {0}", Network.IPAddresses[0]);
                }
            }
        }

        /// <summary>
        /// Watches for specific probes and returns a ProbeListner that should be closed after the watch is no longer needed.
        /// </summary>
        public static ProbeListener Watch(string region, ProbeReceivedHandler callback)
        {
            ProbeListener listener = new ProbeListener(Network.DiscoveryPort, region, ProbeAction.ServerHello);
            listener.ProbeReceived += callback;
            listener.Open();
            return listener;
        }
    }
}
