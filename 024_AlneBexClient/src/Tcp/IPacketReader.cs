/*
 * Declares reading a packet from a byte array, and Peek, which returns an int for a byte array.
 */
namespace AlneBex.Client.Tcp
{
	public interface IPacketReader
	{
        int Peek(byte[] bytes);
		IPacket Read (byte[] bytes);
	}
}
