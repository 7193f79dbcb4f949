using System;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using otpnetFileSystem;
using Xunit;

namespace otpnet.Tests
{
    /// <summary>
    /// The file server (MainFileSystem) with the otpnet server, and the messenger as a client.
    /// </summary>
    public class FileSystemTests : IDisposable
    {
        private const string Name = "report.bin";
        private static readonly DateTime Sent = new DateTime(2024, 3, 4, 9, 30, 0);

        private readonly string root = Path.Combine(Path.GetTempPath(), "otpnetfs-" + Guid.NewGuid().ToString("N"));
        private readonly byte[] original = new byte[100000];
        private readonly SqlServer.TdsServer sql;
        private readonly string connection;
        private readonly Server server;
        private readonly MainFileSystem files;
        private readonly Peer messenger;

        public FileSystemTests()
        {
            Directory.CreateDirectory(root);
            Peer.Settings(root);
            new Random().NextBytes(original);

            sql = SqlServer.TdsServer.Start(0, root);
            SqlServer.TdsServer.LoadSchema(sql.Port, "PelriNorPro", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "otpnetFileSystem.sql"));
            connection = string.Format(Peer.Connection, sql.Port);

            server = new Server();
            server.Start();
            files = new MainFileSystem();
            files.StartReceivingServer();
            messenger = Peer.Start("messenger", 7, MainFileSystem.FileServerRoom.Name);
            Peer.Until(() => server.Clients.Count(x => x.Rooms.Contains(MainFileSystem.FileServerRoom.Name)) == 2);
        }

        public void Dispose()
        {
            Peer.Stop(messenger);
            files.StopReceivingServer();
            server.Stop();
            sql.Dispose();
            Directory.Delete(root, true);
        }

        [Fact]
        public void UploadedFileIsStoredEncrypted()
        {
            string stored = Upload();
            Assert.NotEqual(original, File.ReadAllBytes(stored));

            string decrypted = Path.Combine(root, "decrypted.bin");
            new FileEncryption().AESDecrypt(stored, decrypted, Name, FileEncryption.GetPassword(connection), FileEncryption.GetSalt(connection), "MD5", FileEncryption.GetIV(Sent), 256);
            Assert.Equal(original, File.ReadAllBytes(decrypted));
        }

        [Fact]
        public void UploadWithoutEventHandlersIsStored()
        {
            string stored = Upload(false);
            Assert.True(File.Exists(stored));
        }

        [Fact]
        public void UploadNamesTheDatabaseWithoutItsCredentials()
        {
            // The file server's place, as the sender finds it in the settings, taken by a listener of the test's own.
            var fileServer = new TcpListener(IPAddress.Loopback, 0);
            fileServer.Start();
            foreach (var hive in new[] { Microsoft.Win32.Registry.CurrentUser, Microsoft.Win32.Registry.LocalMachine })
                using (var key = hive.CreateSubKey("Software\\Dormetro\\SecAttr"))
                    key.SetValue("ServerReceivePort", ((IPEndPoint)fileServer.LocalEndpoint).Port);
            string file = Path.Combine(root, Name);
            File.WriteAllBytes(file, new byte[] { 1, 2, 3 });
            var send = System.Threading.Tasks.Task.Run(() => new ClientSideSend().SendFileToServer(IPAddress.Loopback, file, connection, Sent));

            FileWrapper chunk;
            using (var client = fileServer.AcceptTcpClient())
                chunk = (FileWrapper)new System.Runtime.Serialization.Formatters.Binary.BinaryFormatter().Deserialize(client.GetStream());
            fileServer.Stop();
            send.Wait();

            Assert.DoesNotContain("Password", chunk.Domain);
            Assert.DoesNotContain("User ID", chunk.Domain);
            Assert.Equal(Utility.GetServerDestinationFolder(connection), Utility.GetServerDestinationFolder(chunk.Domain));
        }

        [Fact]
        public void ReceiverWhosePortIsTakenStopsListening()
        {
            var taken = new TcpListener(IPAddress.Any, Utility.ClientReceivePort);
            taken.Start();
            try
            {
                var receiver = new ClientSideReceive(connection);
                receiver.StartClientListening();
                Peer.Until(() => !receiver.IsListening);
                Assert.False(receiver.IsListening);
            }
            finally
            {
                taken.Stop();
            }
        }

        [Fact]
        public void FileComesBackDecryptedSilently()
        {
            Upload();

            string saved = messenger.Fetch(Name, 1, connection, null);
            try
            {
                Assert.Equal(original, File.ReadAllBytes(saved));
            }
            finally
            {
                File.Delete(saved);
            }
        }

        [Fact]
        public void FileComesBackThroughTheSaveDialog()
        {
            Upload();
            string saveAs = Path.Combine(root, "saved.bin");

            Assert.Equal(saveAs, messenger.Fetch(Name, 1, connection, saveAs));
            Assert.Equal(original, File.ReadAllBytes(saveAs));
        }

        /// <summary>
        /// Records messenger message 1 and sends its attachment, as the messenger does; returns
        /// where the file server keeps it, once all of it is there.
        /// </summary>
        private string Upload(bool handlers = true)
        {
            using (var db = new SqlConnection(connection))
            using (var command = new SqlCommand("INSERT INTO MessengerMessages (fldDateSent) VALUES (@sent)", db))
            {
                command.Parameters.AddWithValue("@sent", Sent);
                db.Open();
                command.ExecuteNonQuery();
            }

            string file = Path.Combine(root, Name);
            File.WriteAllBytes(file, original);
            messenger.Upload(file, connection, Sent, 1, handlers);

            string stored = Path.Combine(Utility.GetServerDestinationFolder(connection),
                FileEncryption.GetEncriptedFileName(Name, FileEncryption.GetPassword(connection), FileEncryption.GetSalt(connection), "MD5", FileEncryption.GetIV(Sent), 256));
            Peer.Until(() => File.Exists(stored) && new FileInfo(stored).Length == (original.Length / 16 + 1) * 16);
            return stored;
        }
    }
}
