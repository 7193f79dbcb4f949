/*
 * Declares a packet as a settable byte array with a length and an integer signature.
 */
namespace AlneBex.Client.Tcp
{
	public interface IPacket
	{
		byte[] Bytes { get; set; }
		int Length { get; }
		int Signature { get; }
	}
}
