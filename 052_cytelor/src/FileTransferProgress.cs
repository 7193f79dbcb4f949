/*
 * Pairs the number of bytes transferred so far with the total expected.
 */
namespace cytelor
{
    public class FileTransferProgress
    {
        public long BytesTransferred { get; set; }
        public long TotalBytes { get; set; }
    }
}
