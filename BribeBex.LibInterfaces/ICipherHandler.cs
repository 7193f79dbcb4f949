using System.IO;

namespace BribeBex.LibInterfaces
{
    /// <summary>
    /// Decrypts a protected library with the key from the key library; LibAccessor loads the
    /// handler from BribeBex.LibHandler.dll and reads the returned stream from its start.
    /// </summary>
    public interface ICipherHandler
    {
        Stream DecryptStream(Stream stream, string key);
    }
}
