using System.IO;
using System.IO.Compression;
using System.Runtime.Serialization.Formatters.Binary;
using System.ServiceModel.Channels;

namespace otpnet
{
    /// <summary>
    /// Turns objects into bytes for the wire (binary serialization, gzip) and back; null stays null.
    /// </summary>
    public static class Helpers
    {
        public static byte[] Serialize(object value)
        {
            if (value == null)
            {
                return null;
            }

            using (var stream = new MemoryStream())
            {
                new BinaryFormatter().Serialize(stream, value);
                return stream.ToArray();
            }
        }

        public static object Deserialize(byte[] data)
        {
            if (data == null)
            {
                return null;
            }

            using (var stream = new MemoryStream(data))
            {
                return new BinaryFormatter().Deserialize(stream);
            }
        }

        public static byte[] Compress(byte[] data)
        {
            if (data == null)
            {
                return null;
            }

            using (var stream = new MemoryStream())
            {
                using (var zip = new GZipStream(stream, CompressionMode.Compress))
                {
                    zip.Write(data, 0, data.Length);
                }

                return stream.ToArray();
            }
        }

        public static byte[] Decompress(byte[] data)
        {
            if (data == null)
            {
                return null;
            }

            using (var zip = new GZipStream(new MemoryStream(data), CompressionMode.Decompress))
            using (var stream = new MemoryStream())
            {
                zip.CopyTo(stream);
                return stream.ToArray();
            }
        }

        /// <summary>
        /// The binding less its transaction-flow element. otpnet flows no transactions, and Mono's
        /// element opens a TransactionScope on the thread that opens a channel or host and never
        /// disposes it: SQL run later on that thread would enlist in a transaction that never commits.
        /// </summary>
        public static Binding WithoutTransactionFlow(Binding binding)
        {
            var custom = new CustomBinding(binding);
            custom.Elements.Remove<TransactionFlowBindingElement>();
            return custom;
        }

        public static string Fill(this string format, params object[] args)
        {
            return string.Format(format, args);
        }
    }
}
