/*
 * A framed packet: 4 bytes of signature, then a 4-byte Int32 payload length, then the payload,
 * with both numbers in BitConverter byte order.
 */
namespace AlneBex.Client.Tcp
{
    using System;

    public class Packet : IPacket
    {
        public Packet()
        {
        }

        public static readonly int PacketSignature = 1715004;

        public byte[] Bytes { get; set; }

        /// <summary>
        /// This counts only the payload and excludes the 8-byte header.
        /// </summary>
        public int Length => BitConverter.ToInt32(Bytes, 4);

        public int Signature => BitConverter.ToInt32(Bytes, 0);
    }
}
