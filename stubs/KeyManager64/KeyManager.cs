// Stand-in for the native key library KeyManager64.dll (GetKey, EncryptStream, DecryptStream
// exports), which can't be had. Off Windows, 033 LibAccessor loads this managed build and binds its
// export names to these methods. The stand-in libraries beside it are shipped plain, so there is no
// key and the streams pass through unchanged.
namespace KeyManager
{
    public static class Exports
    {
        public static void GetKey(out string key)
        {
            key = string.Empty;
        }

        public static void EncryptStream(byte[] bytes, int bytesLength)
        {
        }

        public static void DecryptStream(byte[] bytes, int bytesLength)
        {
        }
    }
}
