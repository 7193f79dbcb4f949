// Stand-in for Microsoft.Azure.Relay (not served): hybrid connections over TCP on 127.0.0.1.
// A listener opens a TCP port of its own and writes it under <temp>/azure-relay/ beside the
// connection's address (sb://namespace/name); a client looks the port up there and connects.
// Each accepted connection is one HybridConnectionStream, a two-way byte stream.
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading.Tasks;

namespace Microsoft.Azure.Relay
{
    public class TokenProvider
    {
        public string Token { get; private set; }

        public static TokenProvider CreateSharedAccessSignatureTokenProvider(string sharedAccessSignature)
        {
            return new TokenProvider { Token = sharedAccessSignature };
        }
    }

    public class RelayException : Exception
    {
        public RelayException(string message, Exception inner = null) : base(message, inner) { }
    }

    internal static class Rendezvous
    {
        public static string PortFile(Uri address)
        {
            var folder = Path.Combine(Path.GetTempPath(), "azure-relay");
            Directory.CreateDirectory(folder);
            return Path.Combine(folder, Uri.EscapeDataString(address.Authority + address.AbsolutePath.TrimEnd('/')));
        }
    }

    public class HybridConnectionListener
    {
        private readonly Uri address;
        private TcpListener listener;

        public HybridConnectionListener(Uri address, TokenProvider tokenProvider)
        {
            this.address = address;
        }

        public event EventHandler Connecting;
        public event EventHandler Online;
        public event EventHandler Offline;

        public Task OpenAsync()
        {
            Connecting?.Invoke(this, EventArgs.Empty);
            listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            File.WriteAllText(Rendezvous.PortFile(address), ((IPEndPoint)listener.LocalEndpoint).Port.ToString());
            Online?.Invoke(this, EventArgs.Empty);
            return Task.FromResult(0);
        }

        public Task CloseAsync()
        {
            var current = listener;
            if (current != null)
            {
                listener = null;
                current.Stop();
                try { File.Delete(Rendezvous.PortFile(address)); } catch (IOException) { }
                Offline?.Invoke(this, EventArgs.Empty);
            }
            return Task.FromResult(0);
        }

        /// <summary>The next connection; null once the listener is closed.</summary>
        public async Task<HybridConnectionStream> AcceptConnectionAsync()
        {
            var current = listener;
            if (current == null) return null;
            try
            {
                return new HybridConnectionStream(await current.AcceptTcpClientAsync());
            }
            catch (Exception) when (listener == null)
            {
                return null;
            }
        }
    }

    public class HybridConnectionClient
    {
        private readonly Uri address;

        public HybridConnectionClient(Uri address, TokenProvider tokenProvider)
        {
            this.address = address;
        }

        public async Task<HybridConnectionStream> CreateConnectionAsync()
        {
            int port;
            string file = Rendezvous.PortFile(address);
            if (!File.Exists(file) || !int.TryParse(File.ReadAllText(file), out port))
                throw new RelayException("No listener on " + address);
            var client = new TcpClient();
            try
            {
                await client.ConnectAsync(IPAddress.Loopback, port);
            }
            catch (SocketException e)
            {
                client.Close();
                throw new RelayException("No listener on " + address, e);
            }
            return new HybridConnectionStream(client);
        }
    }

    public class HybridConnectionStream : Stream
    {
        private readonly TcpClient client;
        private readonly NetworkStream stream;

        internal HybridConnectionStream(TcpClient client)
        {
            this.client = client;
            stream = client.GetStream();
        }

        public override bool CanRead => true;
        public override bool CanSeek => false;
        public override bool CanWrite => true;
        public override long Length => throw new NotSupportedException();
        public override long Position { get => throw new NotSupportedException(); set => throw new NotSupportedException(); }

        public override int Read(byte[] buffer, int offset, int count) => stream.Read(buffer, offset, count);
        public override void Write(byte[] buffer, int offset, int count) => stream.Write(buffer, offset, count);
        public override void Flush() => stream.Flush();
        public override long Seek(long offset, SeekOrigin origin) => throw new NotSupportedException();
        public override void SetLength(long value) => throw new NotSupportedException();

        protected override void Dispose(bool disposing)
        {
            if (disposing)
                client.Close();
            base.Dispose(disposing);
        }
    }
}
