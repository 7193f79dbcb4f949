using otpnet.Discovery;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.ServiceModel;
using System.Threading;

namespace otpnet.Discovery
{
    internal sealed class ServerLocator
    {
        private readonly ManualResetEvent disablePending;

        public ServerLocator()
        {
            disablePending = new ManualResetEvent(false);
        }

        public EndpointAddress[] Find(string region, IPAddress address = null)
        {
            if (disablePending.WaitOne(0)) { return new EndpointAddress[0]; }

            List<EndpointAddress> addresses = new List<EndpointAddress>();

            var probe = new Probe()
            {
                Region = region,
                ReplyTo = new ProbeEndpoint()
                {
                    IPAddress = Network.IPAddresses[0].ToString(), //Set to first IP config for back-compat reasons.
                    IPAddresses = Network.IPAddresses.Select(x => x.ToString()).ToArray(),
                },
                Verb = ProbeAction.ClientHello,
            };
            Network.Log(LogLevel.Trace, "Probe Created [ID={0}] with region \"{1}\".", probe.ID, region);

            List<ProbeMatch> matches = new List<ProbeMatch>();
            if (address == null)
            {
                Network.Log(LogLevel.Trace, "Sending probe [ID={0}] Multicast to {1}.", probe.ID, Beacon.MulticastAddressGroup);
                matches.AddRange(Send(probe, Beacon.MulticastAddressGroup));
                if (matches.Count == 0)
                {
                    Network.Log(LogLevel.Trace, "No Matches found for Multicast, Proceeding with Broadcast .");
                    foreach (IPAddress targetAddress in Beacon.BroadcastAddresses)
                    {
                        Network.Log(LogLevel.Trace, "Sending probe [ID={0}] Broadcast to {1}.", probe.ID, targetAddress.ToString());
                        matches.AddRange(Send(probe, targetAddress));
                    }
                }
            }
            else
            {
                Network.Log(LogLevel.Trace, "Sending probe [ID={0}] Unicast to {1}.", probe.ID, address);
                matches.AddRange(Send(probe, address));
            }

            //now go through all matches for this initial probe, just to get the Endpoints associated and create EndpointAddress objects to use for ChannelFactories.
            addresses.AddRange(matches.Select(x => x.Endpoint.CreateEndpointAddress()));
            return addresses.ToArray();
        }

        public void Disable()
        {
            disablePending.Set();
        }

        private ProbeMatch[] Send(Probe probe, IPAddress address)
        {
            List<ProbeMatch> matches = new List<ProbeMatch>();

            var listener = new System.Net.Sockets.TcpListener(new IPEndPoint(IPAddress.Any, 0));
            listener.Start();
            probe.ReplyTo.Port = ((listener.Server.LocalEndPoint) as IPEndPoint).Port;
            probe.Broadcasted = Beacon.BroadcastAddresses.Contains(address) && !Beacon.BroadcastAddresses.Contains(Beacon.MulticastAddressGroup);
            var accept = listener.BeginAcceptTcpClient(null, null);
            using (var client = new UdpClient(AddressFamily.InterNetwork))
            {
                client.Client.SetSocketOption(SocketOptionLevel.IP, SocketOptionName.MulticastInterface, Network.IPAddresses[0].GetAddressBytes());
                client.EnableBroadcast = true;
                // Every otpnet process on a machine listens on the discovery port, and a unicast
                // datagram reaches only one of them: probes to this machine go to the group instead.
                if (IPAddress.IsLoopback(address))
                {
                    address = Beacon.MulticastAddressGroup;
                }
                var buffer = Helpers.Serialize(probe);
                client.Send(buffer, buffer.Length, new IPEndPoint(address, Network.DiscoveryPort));
                Network.Log(LogLevel.Trace, "Sent probe [ID={0}] to {1}:{2}.", probe.ID, address, Network.DiscoveryPort);
            }

            WaitHandle.WaitAny(new WaitHandle[] { accept.AsyncWaitHandle, disablePending }, TimeSpan.FromSeconds(5));
            while (accept.IsCompleted)
            {
                try
                {
                    byte[] data = null;
                    using (TcpClient tcp = listener.EndAcceptTcpClient(accept))
                    {
                        using (NetworkStream stream = tcp.GetStream())
                        {
                            var reader = new System.IO.BinaryReader(stream);
                            byte[] sizeBuffer = reader.ReadBytes(4);
                            int size = BitConverter.ToInt32(sizeBuffer, 0);
                            data = reader.ReadBytes(size);
                        }
                    }
                    var match = Helpers.Deserialize(data) as ProbeMatch;
                    if (match.ProbeID == probe.ID)
                    {
                        matches.Add(match);
                        continue; //found the match we were looking for
                    }
                    //else: wasn't the right match, continue on with timer.
                }
                catch (Exception ex)
                {
                    Network.Log(LogLevel.Trace, "Error while receiving a match for probe [ID={0}]: {1}", probe.ID, ex);
                }
                finally
                {
                    accept = listener.BeginAcceptTcpClient(null, null);
                    WaitHandle.WaitAny(new WaitHandle[] { accept.AsyncWaitHandle, disablePending }, TimeSpan.FromSeconds(1));
                }
            }
            listener.Stop();
            return matches.ToArray();
        }
    }
}
