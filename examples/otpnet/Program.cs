using System;
using System.Collections;
using System.Data.SqlClient;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Threading;
using System.Threading.Tasks;
using Microsoft.Win32;
using otpnet;
using otpnet.Remoting;
using otpnet.Threading;
using otpnetFileSystem;
using otpnetFileSystem.Events;

namespace otpnetDemo
{
    /// <summary>
    /// Does what the desktop programs do with otpnet and the file server. Usage:
    ///   setup ROOT                          settings: otpnet and the file server on 127.0.0.1, stored files under ROOT
    ///   chat NAME EMPLOYEE                  join the network and room "Demo", print what arrives, run the commands
    ///                                       read from standard input: all TEXT | to NAME TEXT | emp EMPLOYEE TEXT |
    ///                                       list | call NAME | lock NAME | unlock NAME | wait SECONDS |
    ///                                       file PATH (to everyone) | send NAME PATH (to one client);
    ///                                       a file that arrives is saved as NAME-MESSAGEID in the temp folder
    ///   fileserver                          run the file server (MainFileSystem) until standard input ends
    ///   upload FILE CONNECTION              record a messenger message and send FILE, its attachment
    ///   download NAME ID CONNECTION [silent] fetch the attachment NAME of message ID (Save As dialog unless silent)
    /// </summary>
    public static class Program
    {
        private static string Name;

        public static int Main(string[] args)
        {
            Network.Logged += (level, message) =>
            {
                if (level <= LogLevel.Info)
                {
                    Console.WriteLine("  otpnet: " + message);
                }
            };

            switch (args[0])
            {
                case "setup": Setup(args[1]); break;
                case "chat": Chat(args[1], int.Parse(args[2])); break;
                case "fileserver": FileServer(); break;
                case "upload": Upload(args[1], args[2]); break;
                case "download": Download(args[1], int.Parse(args[2]), args[3], args.Length > 4 && args[4] == "silent"); break;
            }

            Network.Leave();
            return 0;
        }

        /// <summary>
        /// The remote call that "call NAME" runs on the client NAME.
        /// </summary>
        public static string WhoAmI()
        {
            return Name + " (process " + Process.GetCurrentProcess().Id + ")";
        }

        private static void Setup(string root)
        {
            foreach (var hive in new[] { Registry.CurrentUser, Registry.LocalMachine })
            {
                using (var key = hive.CreateSubKey("Software\\Dormetro\\SecAttr"))
                {
                    key.SetValue("otpnetServer", "127.0.0.1");
                    key.SetValue("otpnetDiscoveryPort", 10177);
                    key.SetValue("otpnetPort", 10180);
                    key.SetValue("otpFileServer", "127.0.0.1");
                    key.SetValue("ServerReceivePort", 10178);
                    key.SetValue("ServerSendPort", 10179);
                    key.SetValue("FileServerRootDirectory", Path.GetFullPath(root));
                }
            }

            Console.WriteLine("Settings written.");
        }

        private static void Chat(string name, int employee)
        {
            Name = name;
            Network.Join(Domain.From(ConnectionString()), name, employee).Wait();

            var room = new Room("Demo");
            room.MessageReceived += message =>
            {
                if (message.Type == MessageType.Stream)
                {
                    var copy = Path.Combine(Path.GetTempPath(), name + "-" + message.ID);
                    using (var file = File.Create(copy))
                    {
                        message.GetData<Stream>().CopyTo(file);
                    }
                    Console.WriteLine("[{0}] got a file from {1}, saved as {2} ({3} bytes)", name, message.Sender.Application, copy, new FileInfo(copy).Length);
                    return;
                }
                Console.WriteLine("[{0}] got \"{1}\" from {2}", name, message.Body, message.Sender.Application);
            };
            room.ClientJoin += client => Console.WriteLine("[{0}] {1} joined", name, client.Application);
            room.Join().Wait();

            string line;
            while ((line = Console.ReadLine()) != null)
            {
                var words = line.Split(new[] { ' ' }, 3);
                Func<string, Client> client = x => room.GetClients().First(c => c.Application == x);
                switch (words[0])
                {
                    case "all":
                        room.Post(MessageType.Text, line.Substring(4)).Wait();
                        break;
                    case "to":
                        room.Post(MessageType.Text, words[2], new Scope().To(client(words[1]).ID)).Wait();
                        break;
                    case "emp":
                        room.Post(MessageType.Text, words[2], new Scope().For(int.Parse(words[1]))).Wait();
                        break;
                    case "list":
                        foreach (var other in room.GetClientVersions())
                        {
                            Console.WriteLine("[{0}] {1} (client {2}, employee {3}) on {4}: {5}", name, other.Client.Application, other.Client.ID,
                                other.Client.EmployeeID, other.Info?.HostName, string.Join(", ", other.Assemblies.Select(x => x.Name + " " + x.Version)));
                        }
                        break;
                    case "call":
                        var result = RemoteCall<string>.Create(WhoAmI).Run(client(words[1]));
                        Console.WriteLine("[{0}] {1} answered: {2}", name, words[1], result.Error?.Message ?? result.Value);
                        break;
                    case "lock":
                        Lock.Enter(words[1]);
                        Console.WriteLine("[{0}] took lock {1}", name, words[1]);
                        break;
                    case "unlock":
                        Lock.Exit(words[1]);
                        Console.WriteLine("[{0}] released lock {1}", name, words[1]);
                        break;
                    case "wait":
                        Thread.Sleep(TimeSpan.FromSeconds(double.Parse(words[1])));
                        break;
                    case "file":
                        SendFile(line.Substring(5), x => room.Post(x));
                        break;
                    case "send":
                        SendFile(words[2], x => room.Respond(x, client(words[1])));
                        break;
                }
            }

            room.Leave();
        }

        private static void SendFile(string path, Func<Func<Stream>, Task> send)
        {
            var watch = Stopwatch.StartNew();
            send(() => File.OpenRead(path)).Wait();
            Console.WriteLine("[{0}] sent {1} in {2:0.0} s", Name, path, watch.Elapsed.TotalSeconds);
        }

        private static void FileServer()
        {
            var server = new MainFileSystem();
            server.StartReceivingServer();
            Console.WriteLine("File server running; end standard input to stop.");
            Console.In.ReadToEnd();
            server.StopReceivingServer();
        }

        private static void Upload(string file, string connection)
        {
            // The messenger records the message first: its date keys the attachment's encryption.
            var sent = DateTime.Now;
            int id;
            using (var sql = new SqlConnection(connection))
            using (var command = new SqlCommand("INSERT INTO MessengerMessages (fldDateSent) VALUES (@sent); SELECT CONVERT(int, SCOPE_IDENTITY())", sql))
            {
                command.Parameters.AddWithValue("@sent", sent);
                sql.Open();
                id = (int)command.ExecuteScalar();
            }

            var sender = new ClientSideSend();
            sender.PercentUpdated += (s, e) => { };
            sender.OperationComplete += (s, e) => Console.WriteLine("{0} done.", e.Type);
            sender.SendFileToServer(IPAddress.Loopback, file, connection, sent, id);
            Console.WriteLine("Message {0}: {1} sent.", id, Path.GetFileName(file));
        }

        private static void Download(string name, int id, string connection, bool silent)
        {
            var done = new ManualResetEvent(false);
            var receiver = new ClientSideReceive(connection);
            EventHandler<OperationCompleteEventArgs> complete = (s, e) =>
            {
                if (e.Type == OperationType.Decryption)
                {
                    Console.WriteLine("Saved {0} as {1}", e.OriginalFileName, e.FullSavePath);
                    done.Set();
                }
            };
            receiver.OperationComplete += complete;
            receiver.SilentOperationComplete += complete;
            receiver.PercentUpdated += (s, e) => { };
            receiver.StartClientListening();

            Network.Join(Domain.From(connection), "messenger", 0).Wait();
            var room = new Room("otpnetFileSystem");
            room.Join().Wait();

            // The file server keeps the attachment under its encrypted name.
            var iv = FileEncryption.GetIV(Utility.GetMessageDate(connection, id));
            var request = new Hashtable
            {
                { "Action", silent ? "SendFileToClientSilently" : "SendFileToClient" },
                { "FileName", FileEncryption.GetEncriptedFileName(name, FileEncryption.GetPassword(connection), FileEncryption.GetSalt(connection), "MD5", iv, 256) },
                { "UnEncryptedName", name },
                { "MessageID", id },
                { "sqlConnectionString", connection }
            };
            room.Post(MessageType.Hashtable, request).Wait();

            Console.WriteLine(done.WaitOne(TimeSpan.FromMinutes(2)) ? "Download complete." : "No file arrived.");
            room.Leave();
        }

        private static string ConnectionString()
        {
            return "Data Source=127.0.0.1\\OTP,14330;Initial Catalog=PelriNorPro;User ID=sa;Password=sa";
        }
    }
}
