// Stand-in for BribeBex.LibHandler.CipherHandler in the vendor's BribeBex.LibHandler.dll, which
// can't be had. The stand-in Core and SharedCore assemblies are shipped plain, so it passes the
// bytes through and decrypts nothing.
using System.IO;
using BribeBex.LibInterfaces;

namespace BribeBex.LibHandler
{
    public class CipherHandler : ICipherHandler
    {
        public Stream DecryptStream(Stream stream, string key)
        {
            MemoryStream output = new MemoryStream();
            stream.CopyTo(output);
            output.Position = 0;
            return output;
        }
    }
}
