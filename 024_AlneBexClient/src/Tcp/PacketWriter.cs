/*
 * Turns an object graph into a framed packet. The graph is serialized with BinaryFormatter, then
 * the signature and the payload length are placed in front of it.
 */
namespace AlneBex.Client.Tcp
{
    using System;
    using System.IO;
    using System.Linq;
    using System.Runtime.Serialization.Formatters.Binary;

    public class PacketWriter : IPacketWriter
    {
        private readonly Func<IPacket> packetFactory;

        /// <summary>
        /// Static, so every writer shares this one formatter.
        /// </summary>
        private static readonly BinaryFormatter formatter = new BinaryFormatter();

        public PacketWriter(Func<IPacket> packetFactory)
        {
            this.packetFactory = packetFactory;
        }

        public IPacket Write(object graph)
        {
            using (var stream = new MemoryStream())
            {
                var packet = this.packetFactory();
                formatter.Serialize(stream, graph);
                var serialized = stream.ToArray();
                // For example, a 100-byte serialized graph gives a 108-byte packet whose length
                // field reads 100.
                packet.Bytes = BitConverter.GetBytes(Packet.PacketSignature)
                    .Concat(BitConverter.GetBytes(serialized.Length))
                    .Concat(serialized).ToArray();
                return packet;
            }
        }
    }
}
