/*
 * One serialized transfer message: a chunk of file bytes placed at Offset, sent together with the
 * file's name, total size, message id and silent flag.
 */
using System;

namespace otpnetFileSystem
{
    [Serializable]
    public class FileWrapper
    {
        public string Name { get; set; }
        public string UnencryptedName { get; set; }
        public string Domain { get; set; }
        public double fileSize { get; set; }
        public int Offset { get; set; }
        public byte[] Chunk { get; set; }
        public int MessageID { get; set; }
        public bool isSilent { get; set; }
    }
}
