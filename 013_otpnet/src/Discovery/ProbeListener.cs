using otpnet;
using System;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using System.Threading.Tasks;

namespace otpnet.Discovery
{
    internal class ProbeListener
    {
        private bool Opened;
        private Socket Socket;
        private int Port;
        private object SyncRoot;
        private ProbeAction Filter;
        private string Region;

        public event ProbeReceivedHandler ProbeReceived;

        public ProbeListener(int port, string region, ProbeAction filter)
        {
            Port = port;
            Filter = filter;
            Region = region;
            SyncRoot = new object();
        }
        public void Open()
        {
            lock (SyncRoot)
            {
                if (Opened) { return; }

                Socket = new Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp);
                Socket.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, true);
                Socket.Bind(new IPEndPoint(IPAddress.Any, Port));
                Socket.SetSocketOption(SocketOptionLevel.IP, SocketOptionName.AddMembership, new MulticastOption(Discovery.Beacon.MulticastAddressGroup, Network.IPAddresses[0]));
                Socket.SetSocketOption(SocketOptionLevel.IP, SocketOptionName.MulticastTimeToLive, 30);

                Opened = true;
            }

            new System.Threading.Thread(delegate ()
                {
                    while (Opened)
                    {
                        try
                        {
                            EndPoint remoteEndpoint = new IPEndPoint(IPAddress.Any, 0);
                            byte[] data = new byte[Socket.ReceiveBufferSize];
                            Socket.ReceiveFrom(data, ref remoteEndpoint);

                            Task.Factory.StartNew(() => { ProcessMessage(data, (IPEndPoint)remoteEndpoint); });
                        }
                        catch (SocketException sex)
                        {
                            // 10004: the socket was closed by Close (Mono reports other codes, hence Opened).
                            if (sex.ErrorCode != 10004 && Opened)
                                throw new Exception("Probe listener failed for Error Code:  " + sex.ErrorCode, sex);
                        }
                        catch (Exception ex)
                        {
                            Network.Log(LogLevel.Trace, "Failed to receive data. This exception is normal if the socket was closed intentionally: {0}", ex);
                        }

                    }
                })
            { Name = "otpnet Listener Thread" }.Start();
        }

        public void Close()
        {
            lock (SyncRoot)
            {
                if (!Opened) { return; }
                Opened = false;
                Socket.Close();
            }
        }

        private void ProcessMessage(byte[] message, IPEndPoint remoteEndpoint = null)
        {
            Probe probe = null;
            try
            {
                probe = Helpers.Deserialize(message) as Probe;
            }
            catch (Exception ex)
            {
                Network.Log(LogLevel.Trace, "Failed to read unknown probe: {0}", ex);
                return;
            }

            Network.Log(LogLevel.Trace, "Captured probe [ID={0}, Verb={1}, Region={2}, ReplyTo={3}].", probe.ID, probe.Verb, probe.Region, probe.ReplyTo);
            if (probe != null && probe.Verb != ProbeAction.None
                && Filter.HasFlag(probe.Verb)
                && probe.Region.ToLower() == Region.ToLower()
                && ProbeReceived != null)
            {
                Network.Log(LogLevel.Trace, "Received probe [ID={0}].", probe.ID);
                try
                {

                    if (remoteEndpoint != null && !probe.ReplyTo.IPAddresses.Contains(remoteEndpoint.Address.ToString()) && !Network.IPAddresses.Any(x => x.ToString() == remoteEndpoint.Address.ToString()))
                    {
                        //Defensive coding, in-case the client sends an older authentication that doesn't contain the right IP Address.
                        Network.Log(LogLevel.Warn, "Probe [ID={0}] was received on a different IP address than what was contained in it's reply addresses, this could be due to an older version of otpnet on the client, adding the IP address: {1} ", probe.ID, remoteEndpoint.Address.ToString());

                        var newIpAddresses = new System.Collections.Generic.List<string>();
                        newIpAddresses.Add(remoteEndpoint.Address.ToString());//add first to give higher preference
                        newIpAddresses.AddRange(probe.ReplyTo.IPAddresses);
                        probe.ReplyTo.IPAddresses = newIpAddresses.ToArray();
                    }

                    ProbeReceived(probe);
                }
                catch (Exception ex)
                {
                    Network.Log(LogLevel.Error, "Probe received handler failed: {0}.", ex);
                }
            }
            else
            {
                var reasons = new System.Collections.Generic.List<string>();
                if (probe == null)
                    reasons.Add("Probe did not de-serialize");
                else
                {
                    if (probe.Verb == ProbeAction.None)
                        reasons.Add("Probe did not contain a verb");
                    if (!Filter.HasFlag(probe.Verb))
                        reasons.Add("Probe verb did not match accepting verbs");
                    if (probe.Region.ToLower() != Region.ToLower())
                        reasons.Add("Probe region did not match current region");
                    if (ProbeReceived == null)
                        reasons.Add("ProbeReceived handler was not set");
                }
                if (probe == null)
                    Network.Log(LogLevel.Trace, "Probe Rejected: Reason: {0}", String.Join(Environment.NewLine, reasons));
                else
                    Network.Log(LogLevel.Trace, "Probe Rejected: [ID={0}] Reason: {1}", probe.ID, String.Join(Environment.NewLine, reasons));
            }
        }
    }

}
