/*
 * Checks whether a byte buffer holds a complete framed packet and, when it does, wraps the buffer
 * in a packet made by the factory after checking the signature.
 */
namespace AlneBex.Client.Tcp
{
    using System;

    public class PacketReader : IPacketReader
    {
        private readonly Func<IPacket> packetFactory;

        public PacketReader(Func<IPacket> packetFactory)
        {
            this.packetFactory = packetFactory;
        }

        /// <summary>
        /// Returns the total size of the packet, or 0 while it is incomplete. For example, a header
        /// length of 12 needs 20 bytes: a 20-byte buffer returns 20, and a 19-byte buffer returns
        /// 0.
        /// </summary>
        public int Peek(byte[] bytes)
        {
            if (bytes.Length < 8)
                return 0; // signature + length is the smallest packet we can have..

            var expectedLength = BitConverter.ToInt32(bytes, 4);

            if (bytes.Length >= expectedLength + 8)
                return expectedLength + 8;

            return 0;
        }

        /// <summary>
        /// Returns null for an incomplete buffer. Otherwise the packet holds the whole array it was
        /// given, and a wrong signature throws InvalidPacketException.
        /// </summary>
        public IPacket Read(byte[] bytes)
        {
            var byteCount = this.Peek(bytes);

            if (byteCount == 0)
                return null;

            var packet = this.packetFactory();
            packet.Bytes = bytes;

            if (packet.Signature != Packet.PacketSignature)
                throw new InvalidPacketException("Invalid packet signature...");

            return packet;
        }
    }
}
