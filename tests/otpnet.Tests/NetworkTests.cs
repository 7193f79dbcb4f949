using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Runtime.Serialization.Formatters.Binary;
using System.ServiceModel;
using System.Threading;
using System.Threading.Tasks;
using Xunit;

namespace otpnet.Tests
{
    public class NetworkTests : IDisposable
    {
        private readonly Server server;
        private readonly List<Peer> peers = new List<Peer>();

        public NetworkTests()
        {
            Peer.Settings(Path.GetTempPath());
            server = new Server();
            server.Start();
        }

        public void Dispose()
        {
            peers.ForEach(Peer.Stop);
            server.Stop();
        }

        private Peer Start(string name, int employee, bool? reads = true)
        {
            var peer = Peer.Start(name, employee, reads: reads);
            peers.Add(peer);
            return peer;
        }

        [Fact]
        public void EachClientGetsWhatIsAddressedToIt()
        {
            var alice = Start("alice", 7);
            var bob = Start("bob", 8);
            var carol = Start("carol", 8);

            alice.Post("to all");
            alice.Post("to bob", to: bob.ID);
            alice.Post("to employee 8", employee: 8);
            bob.Post("to employee 7", employee: 7);
            Peer.Until(() => bob.Received.Length == 3 && carol.Received.Length == 2 && alice.Received.Length == 1, 10);

            Assert.Equal(new[] { "to all", "to bob", "to employee 8" }, bob.Received);
            Assert.Equal(new[] { "to all", "to employee 8" }, carol.Received);
            Assert.Equal(new[] { "to employee 7" }, alice.Received);
        }

        [Fact]
        public void StreamReachesEveryOtherClientAndAResponseOnlyTheAddressedOne()
        {
            var alice = Start("alice", 7);
            var bob = Start("bob", 8);
            var carol = Start("carol", 9);
            var posted = new byte[300000];
            var answer = new byte[200000];
            new Random(1).NextBytes(posted);
            new Random(2).NextBytes(answer);

            Assert.True(alice.PostStream(posted));
            Assert.True(alice.PostStream(answer, bob.ID));
            Peer.Until(() => bob.Received.Length == 2 && carol.Received.Length == 1, 30);

            Assert.Equal(new[] { Peer.Hash(new MemoryStream(posted)), Peer.Hash(new MemoryStream(answer)) }, bob.Received);
            Assert.Equal(new[] { Peer.Hash(new MemoryStream(posted)) }, carol.Received);
            Assert.Empty(alice.Received);
        }

        [Fact]
        public void StreamStillReachesTheReadersWhenAMemberDeclinesItOrLeavesItUnread()
        {
            var alice = Start("alice", 7);
            var bob = Start("bob", 8);
            var carol = Start("carol", 9);
            Start("dave", 10, reads: null);
            var erin = Start("erin", 11, reads: false);
            var posted = new byte[2000000];
            new Random(3).NextBytes(posted);

            Assert.True(alice.PostStream(posted));
            Peer.Until(() => bob.Received.Length == 1 && carol.Received.Length == 1 && erin.Received.Length == 1, 30);

            Assert.Equal(new[] { Peer.Hash(new MemoryStream(posted)) }, bob.Received);
            Assert.Equal(new[] { Peer.Hash(new MemoryStream(posted)) }, carol.Received);
            Assert.Equal(new[] { "unread" }, erin.Received);
        }

        [Fact]
        public void ClientListsTheOthersAndTheirVersions()
        {
            using (var bob = Demo("bob", 8))
            {
                var alice = Start("alice", 7);
                Peer.Until(() => alice.Versions().Length == 1);

                Assert.Equal(new[] { "bob 8: otpnetDemo " + typeof(otpnetDemo.Program).Assembly.GetName().Version }, alice.Versions());
            }
        }

        [Fact]
        public void RemoteStaticCallRunsOnTheOtherClient()
        {
            using (var bob = Demo("bob", 8))
            {
                var alice = Start("alice", 7);
                Peer.Until(() => alice.Versions().Length == 1);

                Assert.Equal("bob (process " + bob.Id + ")", alice.Call("bob"));
            }
        }

        [Fact]
        public void DistributedLockIsTakenAndReleased()
        {
            var alice = Start("alice", 7);
            var bob = Start("bob", 8);

            alice.Enter("invoices");
            Assert.False(bob.TryEnter("invoices"));
            Assert.Throws<SynchronizationLockException>(() => bob.Exit("invoices"));
            alice.Exit("invoices");
            Assert.True(bob.TryEnter("invoices"));
            bob.Exit("invoices");
        }

        [Fact]
        public void ClientReconnectsAfterServerRestart()
        {
            var alice = Start("alice", 7);
            var bob = Start("bob", 8);

            server.Stop();
            server.Start();
            Peer.Until(() => server.Clients.Count(x => x.Rooms.Contains("Demo")) == 2);

            alice.Post("after restart");
            Peer.Until(() => bob.Received.Length == 1, 10);
            Assert.Equal(new[] { "after restart" }, bob.Received);
        }

        [Fact]
        public void ServerInBroadcastModeStartsAndIsFound()
        {
            server.Stop();
            var broadcast = typeof(Server).Assembly.GetType("otpnet.Discovery.Beacon").GetProperty("UseBroadcast");
            broadcast.SetValue(null, true);
            try
            {
                server.Start();
                Assert.True(Start("alice", 7).Connected);
            }
            finally
            {
                broadcast.SetValue(null, false);
            }
        }

        [Fact]
        public void DisposedServerNoLongerWatchesTheNetwork()
        {
            server.Dispose();

            var watchers = (Delegate)typeof(Network).GetField("AvailabilityChanged", BindingFlags.NonPublic | BindingFlags.Static).GetValue(null);
            Assert.DoesNotContain(server, watchers?.GetInvocationList().Select(x => x.Target) ?? new object[0]);
        }

        [Fact]
        public void ServerIsFoundWhenItsReplyComesInTwoSegments()
        {
            using (var udp = new UdpClient())
            {
                udp.Client.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, true);
                udp.Client.Bind(new IPEndPoint(IPAddress.Any, Network.DiscoveryPort));
                udp.JoinMulticastGroup(IPAddress.Parse("239.192.250.250"), IPAddress.Loopback);
                var locator = Activator.CreateInstance(typeof(Server).Assembly.GetType("otpnet.Discovery.ServerLocator"));
                var found = Task.Run(() => (EndpointAddress[])locator.GetType().GetMethod("Find").Invoke(locator, new object[] { "Split", IPAddress.Loopback }));

                // A beacon's reply to the probe, its length first, sent in two parts.
                object probe;
                do
                {
                    IPEndPoint from = null;
                    probe = new BinaryFormatter().Deserialize(new MemoryStream(udp.Receive(ref from)));
                }
                while (Get(probe, "Region") as string != "Split");
                var endpoint = Get(probe, "ReplyTo");
                endpoint.GetType().GetProperty("Uri").SetValue(endpoint, "net.tcp://127.0.0.1:1/otpnet");
                var match = Activator.CreateInstance(typeof(Server).Assembly.GetType("otpnet.Discovery.ProbeMatch"));
                match.GetType().GetProperty("Endpoint").SetValue(match, endpoint);
                match.GetType().GetProperty("ProbeID").SetValue(match, Get(probe, "ID"));
                var data = new MemoryStream();
                new BinaryFormatter().Serialize(data, match);
                var reply = BitConverter.GetBytes((int)data.Length).Concat(data.ToArray()).ToArray();
                using (var tcp = new TcpClient("127.0.0.1", (int)Get(endpoint, "Port")))
                {
                    tcp.GetStream().Write(reply, 0, 10);
                    Thread.Sleep(500);
                    tcp.GetStream().Write(reply, 10, reply.Length - 10);
                }

                Assert.Equal(new[] { new Uri("net.tcp://127.0.0.1:1/otpnet") }, found.Result.Select(x => x.Uri));
            }
        }

        private static object Get(object value, string property)
        {
            return value.GetType().GetProperty(property).GetValue(value);
        }

        /// <summary>
        /// The example program as a client of its own process: "chat NAME EMPLOYEE" stays on the
        /// network until its standard input closes.
        /// </summary>
        private static Demo Demo(string name, int employee)
        {
            return new Demo(Process.Start(new ProcessStartInfo("mono", "otpnetDemo.exe chat " + name + " " + employee)
            {
                WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory,
                UseShellExecute = false,
                RedirectStandardInput = true
            }));
        }
    }

    internal sealed class Demo : IDisposable
    {
        private readonly Process process;

        public Demo(Process process)
        {
            this.process = process;
        }

        public int Id
        {
            get { return process.Id; }
        }

        public void Dispose()
        {
            process.StandardInput.Close();
            if (!process.WaitForExit(15000))
            {
                process.Kill();
            }
        }
    }
}
