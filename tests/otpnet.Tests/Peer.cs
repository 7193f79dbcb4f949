using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Security.Cryptography;
using System.Threading;
using System.Windows.Forms;
using Microsoft.Win32;
using otpnet;
using otpnet.Remoting;
using otpnet.Threading;
using otpnetFileSystem;
using otpnetFileSystem.Events;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace otpnet.Tests
{
    /// <summary>
    /// One otpnet client: a program of its own, so it runs in an AppDomain of its own.
    /// </summary>
    public class Peer : MarshalByRefObject
    {
        public const string Connection = "Data Source=127.0.0.1\\OTP,{0};Initial Catalog=PelriNorPro;User ID=sa;Password=sa";

        private readonly List<string> received = new List<string>();
        private Room room;

        public AppDomain Home { get; set; }

        /// <param name="reads">A stream's body is read (its hash received), left unread (false) or, with no message handler, not taken (null).</param>
        public static Peer Start(string name, int employee, string roomName = "Demo", bool? reads = true)
        {
            var domain = AppDomain.CreateDomain(name, null, AppDomain.CurrentDomain.SetupInformation);
            var peer = (Peer)domain.CreateInstanceAndUnwrap(typeof(Peer).Assembly.FullName, typeof(Peer).FullName);
            peer.Home = domain;
            peer.Join(name, employee, roomName, reads);
            return peer;
        }

        /// <summary>
        /// Points otpnet and the file server at this machine, on free ports, files kept under root.
        /// </summary>
        public static void Settings(string root)
        {
            var values = new Dictionary<string, object>
            {
                { "otpnetServer", "127.0.0.1" }, { "otpFileServer", "127.0.0.1" },
                { "otpnetDiscoveryPort", FreePort() }, { "otpnetPort", FreePort() },
                { "ServerReceivePort", FreePort() }, { "ServerSendPort", FreePort() },
                { "FileServerRootDirectory", root }
            };
            foreach (var hive in new[] { Registry.CurrentUser, Registry.LocalMachine })
            {
                using (var key = hive.CreateSubKey("Software\\Dormetro\\SecAttr"))
                {
                    foreach (var value in values)
                    {
                        key.SetValue(value.Key, value.Value);
                    }
                }
            }
        }

        public static void Until(Func<bool> condition, int seconds = 20)
        {
            var watch = Stopwatch.StartNew();
            while (!condition() && watch.Elapsed.TotalSeconds < seconds)
            {
                Thread.Sleep(100);
            }
        }

        private static int FreePort()
        {
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            return port;
        }

        public void Join(string name, int employee, string roomName, bool? reads)
        {
            Network.Join(Domain.From(string.Format(Connection, 0)), name, employee).Wait(20000);
            room = new Room(roomName);
            room.MessageReceived += reads == null ? (MessageReceivedHandler)null : message =>
            {
                var stream = message.Body as Stream;
                var text = stream == null ? message.Body.ToString() : reads.Value ? Hash(stream) : "unread";
                lock (received)
                {
                    received.Add(text);
                }
            };
            room.Join().Wait(20000);
        }

        public string[] Received
        {
            get { lock (received) return received.ToArray(); }
        }

        public bool Connected
        {
            get { return Network.Connected; }
        }

        public int ID
        {
            get { return room.GetClientID(); }
        }

        public void Post(object body, int? to = null, int? employee = null, int type = MessageType.Text)
        {
            var scope = new Scope();
            scope.ClientID = to;
            scope.EmployeeID = employee;
            room.Post(type, body, scope).Wait(20000);
        }

        /// <summary>
        /// Sends data as a stream to the room, or to one client as a response; true when every receiver
        /// has fetched it within 30 s (the sender waits a minute for each).
        /// </summary>
        public bool PostStream(byte[] data, int? to = null)
        {
            Func<Stream> provider = () => new MemoryStream(data);
            return (to == null ? room.Post(provider) : room.Respond(provider, room.GetClients().First(x => x.ID == to))).Wait(30000);
        }

        public static string Hash(Stream stream)
        {
            using (var sha = SHA256.Create())
            {
                return "sha256 " + BitConverter.ToString(sha.ComputeHash(stream));
            }
        }

        /// <summary>
        /// "application employee: assembly version, ..." for each other client.
        /// </summary>
        public string[] Versions()
        {
            return room.GetClientVersions()
                .Select(x => x.Client.Application + " " + x.Client.EmployeeID + ": " + string.Join(", ", x.Assemblies.Select(a => a.Name + " " + a.Version)))
                .ToArray();
        }

        public string Call(string application)
        {
            var result = RemoteCall<string>.Create(otpnetDemo.Program.WhoAmI).Run(room.GetClients().First(x => x.Application == application));
            return result.Error != null ? result.Error.Message : result.Value;
        }

        public void Enter(string name) { Lock.Enter(name); }

        public bool TryEnter(string name) { return Lock.TryEnter(name, 300); }

        public void Exit(string name) { Lock.Exit(name); }

        /// <param name="handlers">Subscribe to the sender's progress and completion events.</param>
        public void Upload(string file, string connection, DateTime sent, int messageID, bool handlers = true)
        {
            var sender = new ClientSideSend();
            if (handlers)
            {
                sender.PercentUpdated += (s, e) => { };
                sender.OperationComplete += (s, e) => { };
            }
            sender.SendFileToServer(IPAddress.Loopback, file, connection, sent, messageID);
        }

        /// <summary>
        /// Asks the file server for an attachment, as the messenger does; saveAs answers the Save As
        /// dialog when the transfer is not silent. Returns where the file was saved.
        /// </summary>
        public string Fetch(string name, int messageID, string connection, string saveAs)
        {
            string saved = null;
            var done = new ManualResetEvent(false);
            var receiver = new ClientSideReceive(connection);
            EventHandler<OperationCompleteEventArgs> complete = (s, e) =>
            {
                if (e.Type == OperationType.Decryption)
                {
                    saved = e.FullSavePath;
                    done.Set();
                }
            };
            receiver.OperationComplete += complete;
            receiver.SilentOperationComplete += complete;
            receiver.PercentUpdated += (s, e) => { };
            receiver.StartClientListening();

            var iv = FileEncryption.GetIV(Utility.GetMessageDate(connection, messageID));
            Post(new Hashtable
            {
                { "Action", saveAs == null ? "SendFileToClientSilently" : "SendFileToClient" },
                { "FileName", FileEncryption.GetEncriptedFileName(name, FileEncryption.GetPassword(connection), FileEncryption.GetSalt(connection), "MD5", iv, 256) },
                { "UnEncryptedName", name },
                { "MessageID", messageID },
                { "sqlConnectionString", connection }
            }, null, null, MessageType.Hashtable);

            if (saveAs != null)
            {
                Form dialog = null;
                Until(() => (dialog = System.Windows.Forms.Application.OpenForms.Cast<Form>().FirstOrDefault()) != null, 60);
                dialog.Invoke(new Action(() =>
                {
                    var controls = All(dialog).ToList();
                    controls.OfType<ComboBox>().First(x => x.Text == name).Text = saveAs;
                    controls.OfType<Button>().First(x => x.Text.Replace("&", "") == "Save").PerformClick();
                }));
            }

            done.WaitOne(60000);
            return saved;
        }

        public void Leave()
        {
            if (room.Joined)
            {
                room.Leave();
                Network.Leave();
            }
        }

        /// <summary>
        /// Leaves the network and ends the peer's AppDomain.
        /// </summary>
        public static void Stop(Peer peer)
        {
            var domain = peer.Home;
            try
            {
                peer.Leave();
            }
            finally
            {
                AppDomain.Unload(domain);
            }
        }

        public override object InitializeLifetimeService()
        {
            return null;
        }

        private static IEnumerable<Control> All(Control parent)
        {
            foreach (Control child in parent.Controls)
            {
                yield return child;
                foreach (var grandchild in All(child))
                {
                    yield return grandchild;
                }
            }
        }
    }
}
