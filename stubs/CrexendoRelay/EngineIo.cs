// Stand-in for the phone system's notification relay (not part of the product): the server side of
// socket.io as SocketIoClientDotNet 1.0.5 speaks it (engine.io protocol 3: HTTP long-polling with
// text or binary payloads, then the upgrade to a WebSocket; socket.io packets "40", "41", "42[...]").
// The client's upgrade stops polling for good when the poll in flight ends while it pauses polling,
// so the probe is answered only while a poll waits here, and that poll ends once the client has
// handled the answer (the pong to a ping sent after it); "40" waits for the upgrade, so the client
// sends nothing meanwhile.
// A plain TcpListener on 127.0.0.1 serves both transports on one port, as Mono's HttpListener has no
// WebSockets; other HTTP paths go to Handle. Relay.cs says what the relay does with the events.
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Security.Cryptography;
using System.Text;
using System.Threading;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace CrexendoRelay
{
    /// <summary>One engine.io connection: packets wait for the next poll until the client upgrades to a WebSocket.</summary>
    public class Session
    {
        public string Id { get; } = Guid.NewGuid().ToString("N");
        /// <summary>The account that AUTHENTICATE signed in, or null.</summary>
        public Account Account { get; set; }
        internal Stream WebSocket;
        internal bool Closed;
        /// <summary>Set by the pong after the probe's answer: the client has paused polling, so polls are answered at once and it can upgrade.</summary>
        internal bool Probed;
        /// <summary>A poll waits for packets.</summary>
        private bool polling;
        private readonly Queue<string> queue = new Queue<string>();

        public void Send(string packet)
        {
            lock (queue)
            {
                if (WebSocket == null) queue.Enqueue(packet);
                else try { EngineIoServer.WriteFrame(WebSocket, 1, Encoding.UTF8.GetBytes(packet)); } catch (IOException) { } catch (ObjectDisposedException) { }
                Monitor.PulseAll(queue);
            }
        }

        /// <summary>Waits for packets to send (a noop when none came in the ping interval).</summary>
        internal List<string> Poll()
        {
            lock (queue)
            {
                polling = true;
                Monitor.PulseAll(queue);
                if (queue.Count == 0 && !Closed && WebSocket == null && !Probed) Monitor.Wait(queue, EngineIoServer.PingInterval);
                polling = false;
                var packets = queue.Count == 0 ? new List<string> { Closed ? "1" : "6" } : queue.ToList();
                queue.Clear();
                return packets;
            }
        }

        internal void Upgrade(Stream webSocket)
        {
            lock (queue)
            {
                WebSocket = webSocket;
                while (queue.Count > 0) Send(queue.Dequeue());
                Send("40");
                Monitor.PulseAll(queue);
            }
        }

        /// <summary>Answers a WebSocket's "2probe" once a poll waits, then pings: the client answers the ping after the probe's answer.</summary>
        internal void Probe(Stream webSocket, string answer)
        {
            lock (queue)
            {
                while (!polling && !Closed) Monitor.Wait(queue);
                EngineIoServer.WriteFrame(webSocket, 1, Encoding.UTF8.GetBytes(answer));
                EngineIoServer.WriteFrame(webSocket, 9, new byte[0]);
            }
        }

        internal void Pong()
        {
            lock (queue) { Probed = true; Monitor.PulseAll(queue); }
        }

        internal void Close()
        {
            lock (queue) { Closed = true; Monitor.PulseAll(queue); }
        }
    }

    public abstract class EngineIoServer : IDisposable
    {
        internal const int PingInterval = 25000;
        private readonly TcpListener listener;
        private readonly ConcurrentDictionary<string, Session> sessions = new ConcurrentDictionary<string, Session>();

        public int Port { get; }
        public string Url => "http://127.0.0.1:" + Port + "/";
        protected IEnumerable<Session> Sessions => sessions.Values;

        protected EngineIoServer(int port)
        {
            listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Port = ((IPEndPoint)listener.LocalEndpoint).Port;
            new Thread(Accept) { IsBackground = true, Name = "CrexendoRelay" }.Start();
        }

        /// <summary>A socket.io event from a client: args[0] is its name.</summary>
        protected abstract void OnEvent(Session session, JArray args);

        /// <summary>Any other HTTP request: returns the status and the JSON (or empty) body.</summary>
        protected abstract int Handle(string method, string path, string body, out string reply);

        public static void Emit(Session session, string name, JToken data) =>
            session.Send("42" + (data == null ? new JArray(name) : new JArray(name, data)).ToString(Formatting.None));

        private void Accept()
        {
            while (true)
            {
                TcpClient client;
                try { client = listener.AcceptTcpClient(); }
                catch { return; }
                new Thread(() => Serve(client)) { IsBackground = true }.Start();
            }
        }

        private void Serve(TcpClient client)
        {
            using (client)
            using (var stream = client.GetStream())
            {
                try
                {
                    var request = ReadLine(stream)?.Split(' ');
                    if (request == null || request.Length < 2) return;
                    var headers = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
                    for (var line = ReadLine(stream); !string.IsNullOrEmpty(line); line = ReadLine(stream))
                        headers[line.Substring(0, line.IndexOf(':'))] = line.Substring(line.IndexOf(':') + 1).Trim();
                    var body = Read(stream, headers.TryGetValue("Content-Length", out var length) ? int.Parse(length) : 0);
                    var target = request[1].Split(new[] { '?' }, 2);
                    var query = (target.Length > 1 ? target[1] : "").Split('&').Where(p => p.Contains("="))
                        .ToDictionary(p => p.Substring(0, p.IndexOf('=')), p => Uri.UnescapeDataString(p.Substring(p.IndexOf('=') + 1)));
                    if (target[0].StartsWith("/socket.io/"))
                        EngineIo(stream, request[0], headers, query, body);
                    else
                    {
                        var status = Handle(request[0], target[0], Encoding.UTF8.GetString(body), out var reply);
                        Reply(stream, status, "application/json", reply ?? "");
                    }
                }
                catch (IOException) { }
                catch (ObjectDisposedException) { }
            }
        }

        private void EngineIo(Stream stream, string method, Dictionary<string, string> headers, Dictionary<string, string> query, byte[] body)
        {
            Session session = null;
            if (query.TryGetValue("sid", out var sid) && !sessions.TryGetValue(sid, out session))
            {
                Reply(stream, 400, "application/json", "{\"code\":1,\"message\":\"Session ID unknown\"}");
                return;
            }
            if (query.TryGetValue("transport", out var transport) && transport == "websocket")
            {
                var key = headers["Sec-WebSocket-Key"] + "258EAFA5-E914-47DA-95CA-C5AB0DC85B11";
                var accept = Convert.ToBase64String(SHA1.Create().ComputeHash(Encoding.ASCII.GetBytes(key)));
                var handshake = Encoding.ASCII.GetBytes("HTTP/1.1 101 Switching Protocols\r\nUpgrade: websocket\r\nConnection: Upgrade\r\nSec-WebSocket-Accept: " + accept + "\r\n\r\n");
                stream.Write(handshake, 0, handshake.Length);
                if (session == null) session = Open(stream);
                for (var frame = ReadFrame(stream, session.Pong); frame != null; frame = ReadFrame(stream, session.Pong))
                    OnPacket(session, Encoding.UTF8.GetString(frame), stream);
                if (session.WebSocket == stream) Close(session);
                return;
            }
            if (session == null) session = Open(null);
            if (method == "POST")
            {
                var binary = headers.TryGetValue("Content-Type", out var type) && type.StartsWith("application/octet-stream");
                foreach (var packet in binary ? DecodeBinary(body) : DecodeText(Encoding.UTF8.GetString(body)))
                    OnPacket(session, packet, null);
                Reply(stream, 200, "text/html", "ok");
            }
            else
                Reply(stream, 200, "text/plain; charset=UTF-8", string.Concat(session.Poll().Select(p => p.Length + ":" + p)));
        }

        private Session Open(Stream webSocket)
        {
            var session = new Session { WebSocket = webSocket };
            sessions[session.Id] = session;
            var upgrades = webSocket == null ? new JArray("websocket") : new JArray();
            session.Send("0" + new JObject { ["sid"] = session.Id, ["upgrades"] = upgrades, ["pingInterval"] = PingInterval, ["pingTimeout"] = 60000 }.ToString(Formatting.None));
            if (webSocket != null) session.Send("40");
            return session;
        }

        private void Close(Session session)
        {
            sessions.TryRemove(session.Id, out _);
            session.Account = null;
            session.Close();
        }

        /// <summary>One engine.io packet; webSocket is the one it came on (null: a poll).</summary>
        private void OnPacket(Session session, string packet, Stream webSocket)
        {
            switch (packet.FirstOrDefault())
            {
                case '1': Close(session); break;
                case '2':
                    // A ping; "2probe" on a new WebSocket is answered there.
                    if (webSocket != null && session.WebSocket != webSocket) session.Probe(webSocket, "3" + packet.Substring(1));
                    else session.Send("3" + packet.Substring(1));
                    break;
                case '5': session.Upgrade(webSocket); break;
                case '4':
                    // socket.io: "41" leaves, "42[name,args...]" (namespace and ack id skipped) is an event.
                    if (packet.StartsWith("41")) session.Account = null;
                    if (!packet.StartsWith("42")) break;
                    var i = 2;
                    if (i < packet.Length && packet[i] == '/') i = packet.IndexOf(',', i) + 1;
                    while (i < packet.Length && char.IsDigit(packet[i])) i++;
                    OnEvent(session, JArray.Parse(packet.Substring(i)));
                    break;
            }
        }

        private static IEnumerable<string> DecodeText(string payload)
        {
            for (int i = 0; i < payload.Length;)
            {
                var colon = payload.IndexOf(':', i);
                var length = int.Parse(payload.Substring(i, colon - i));
                yield return payload.Substring(colon + 1, length);
                i = colon + 1 + length;
            }
        }

        /// <summary>Binary payload: per packet a type byte (0 text), the length as digit bytes, 255, the packet.</summary>
        private static IEnumerable<string> DecodeBinary(byte[] payload)
        {
            for (int i = 0; i < payload.Length;)
            {
                var text = payload[i++] == 0;
                var length = 0;
                while (payload[i] != 255) length = length * 10 + payload[i++];
                i++;
                yield return text ? Encoding.UTF8.GetString(payload, i, length) : "";
                i += length;
            }
        }

        private static void Reply(Stream stream, int status, string type, string body)
        {
            var data = Encoding.UTF8.GetBytes(body);
            var head = Encoding.ASCII.GetBytes("HTTP/1.1 " + status + " " + (status < 400 ? "OK" : "Error") + "\r\nContent-Type: " + type +
                "\r\nContent-Length: " + data.Length + "\r\nConnection: close\r\n\r\n");
            stream.Write(head, 0, head.Length);
            stream.Write(data, 0, data.Length);
        }

        private static string ReadLine(Stream stream)
        {
            var b = stream.ReadByte();
            if (b < 0) return null;
            var line = new StringBuilder();
            for (; b >= 0 && b != '\n'; b = stream.ReadByte())
                if (b != '\r') line.Append((char)b);
            return line.ToString();
        }

        private static byte[] Read(Stream stream, long count)
        {
            var data = new byte[count];
            for (int read = 0, n; read < count; read += n)
                if ((n = stream.Read(data, read, (int)count - read)) == 0) throw new IOException("closed");
            return data;
        }

        /// <summary>Reads one WebSocket message (unmasked, continuations joined; pings answered, pongs told); null when closed.</summary>
        private static byte[] ReadFrame(Stream stream, Action pong)
        {
            var message = new MemoryStream();
            while (true)
            {
                var head = Read(stream, 2);
                long length = head[1] & 127;
                if (length >= 126)
                {
                    var bytes = Read(stream, length == 126 ? 2 : 8);
                    length = bytes.Aggregate(0L, (n, b) => n << 8 | b);
                }
                var mask = (head[1] & 128) != 0 ? Read(stream, 4) : null;
                var data = Read(stream, length);
                for (int i = 0; mask != null && i < data.Length; i++) data[i] ^= mask[i % 4];
                var opcode = head[0] & 15;
                if (opcode == 8) return null;
                if (opcode == 9) { WriteFrame(stream, 10, data); continue; }
                if (opcode == 10) { pong(); continue; }
                message.Write(data, 0, data.Length);
                if ((head[0] & 128) != 0) return message.ToArray();
            }
        }

        internal static void WriteFrame(Stream stream, int opcode, byte[] data)
        {
            var head = new List<byte> { (byte)(128 | opcode) };
            if (data.Length < 126) head.Add((byte)data.Length);
            else if (data.Length < 65536) head.AddRange(new byte[] { 126, (byte)(data.Length >> 8), (byte)data.Length });
            else head.AddRange(new byte[] { 127, 0, 0, 0, 0, (byte)(data.Length >> 24), (byte)(data.Length >> 16), (byte)(data.Length >> 8), (byte)data.Length });
            head.AddRange(data);
            lock (stream) stream.Write(head.ToArray(), 0, head.Count);
        }

        public virtual void Dispose()
        {
            listener.Stop();
            foreach (var session in sessions.Values.ToList())
            {
                session.WebSocket?.Close();
                Close(session);
            }
        }
    }
}
