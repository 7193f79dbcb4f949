namespace AlneBex.Client.Transport
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Linq;
    using System.Threading;

    using Microsoft.Azure.Relay;

    using ServiceModel.Transport.ToService;

    using Tcp;

    /// <summary>
    /// One hybrid connection stream cut into packets. A background thread gathers what arrives;
    /// Read turns the whole packets gathered so far into the incoming queue, Write sends the
    /// packets enqueued since the last Write. A broken stream or a bad packet closes the
    /// connection.
    /// </summary>
    public class TransportConnection : ITransportConnection
    {
        private readonly IPacketReader packetReader;
        private readonly IPacketWriter packetWriter;
        private readonly Queue<IPacket> incoming = new Queue<IPacket>();
        private readonly Queue<IPacket> outgoing = new Queue<IPacket>();
        private readonly object sync = new object();
        private byte[] received = new byte[0];
        private HybridConnectionStream stream;
        private volatile bool connected;

        public TransportConnection(IPacketReader packetReader, IPacketWriter packetWriter)
        {
            this.packetReader = packetReader;
            this.packetWriter = packetWriter;
        }

        public bool Acknowledged => Acknowledgement != null;

        public TransportAck Acknowledgement { get; set; }

        public bool Connected => connected;

        public bool HasUnreadPackets
        {
            get { lock (sync) return incoming.Count > 0; }
        }

        public DateTime LastMessage { get; set; }

        public void Initialize(HybridConnectionStream stream)
        {
            this.stream = stream;
            connected = true;
            LastMessage = DateTime.Now;
            new Thread(ReceiveLoop) { IsBackground = true, Name = "TransportConnection" }.Start();
        }

        private void ReceiveLoop()
        {
            var buffer = new byte[8192];
            try
            {
                int count;
                while (connected && (count = stream.Read(buffer, 0, buffer.Length)) > 0)
                {
                    lock (sync)
                    {
                        received = received.Concat(buffer.Take(count)).ToArray();
                    }
                }
            }
            catch (Exception)
            {
            }
            connected = false;
        }

        public void Read()
        {
            lock (sync)
            {
                try
                {
                    int length;
                    while ((length = packetReader.Peek(received)) > 0)
                    {
                        incoming.Enqueue(packetReader.Read(received.Take(length).ToArray()));
                        received = received.Skip(length).ToArray();
                        LastMessage = DateTime.Now;
                    }
                }
                catch (InvalidPacketException)
                {
                    Close();
                }
            }
        }

        public IPacket Dequeue()
        {
            lock (sync) return incoming.Dequeue();
        }

        public void Enqueue(object graph)
        {
            var packet = packetWriter.Write(graph);
            lock (sync) outgoing.Enqueue(packet);
        }

        public void Write()
        {
            IPacket[] packets;
            lock (sync)
            {
                packets = outgoing.ToArray();
                outgoing.Clear();
            }

            try
            {
                foreach (var packet in packets)
                {
                    stream.Write(packet.Bytes, 0, packet.Bytes.Length);
                }
                stream.Flush();
            }
            catch (Exception ex) when (ex is IOException || ex is ObjectDisposedException)
            {
                Close();
            }
        }

        public void Close()
        {
            connected = false;
            stream?.Dispose();
        }

        public void Dispose()
        {
            Close();
        }
    }
}
