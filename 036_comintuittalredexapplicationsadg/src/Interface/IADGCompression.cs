/*
 * Declares a contract to compress a byte array and to decompress one.
 */
namespace com.intuit.talredex.applications.adg.ADGCore.Interface
{
    public interface IADGCompression
    {
        byte[] Compress(byte[] ByteArray);
        byte[] Decompress(byte[] ByteArray);

    }
}
