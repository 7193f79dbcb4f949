/*
 * Declares turning an object graph into a packet.
 */
namespace AlneBex.Client.Tcp
{
	public interface IPacketWriter
	{
		IPacket Write (object graph);
	}
}
