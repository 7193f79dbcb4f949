/*
 * XML data-contract converter for Spring REST calls that gzips request bodies and un-gzips
 * responses. When CompressionEnabled is false, both directions defer entirely to the base
 * converter. On reading, a Content-Encoding header containing "gzip" makes it decompress the body
 * into memory before deserializing; otherwise it deserializes the body directly. On writing, it
 * serializes into a memory buffer, compresses when the buffer reaches MinCompressionSize, and sets
 * the message body to a delegate that writes the final bytes. Any failure in either direction is
 * rethrown as ADGConversionException.
 */
using System;
using System.IO;
using Spring.Http;
using Spring.Http.Converters.Xml;
using Spring.Http.Converters;
using System.Xml;
using System.Linq;
using com.intuit.talredex.applications.adg.ADGCore.Exceptions;

namespace com.intuit.talredex.applications.adg.ADGCore.Implementation
{
    public class GZipDataContractHttpMessageConverter : DataContractHttpMessageConverter
    {
        /// <summary>
        /// Set only by the constructors and fixed for the life of the converter.
        /// </summary>
        public bool CompressionEnabled { get; private set; }
        public int MinCompressionSize { get; private set; }

        public GZipDataContractHttpMessageConverter()
        {
            CompressionEnabled = true;
            MinCompressionSize = Constants.COMPRESSION_DEFAULT_THRESHOLD;

        }

        public GZipDataContractHttpMessageConverter(bool compressionEnabled, int minCompressionSize)
        {
            CompressionEnabled = compressionEnabled;
            MinCompressionSize = minCompressionSize;
        }

        private T ReadInternalXml<T>(Stream s, XmlReaderSettings settings) where T : class
        {
            using (XmlReader xmlReader = XmlReader.Create(s, settings))
            {
                return ReadXml<T>(xmlReader);
            }
        }


        /// <summary>
        /// The try covers the disabled path too, so base read failures are also wrapped.
        /// </summary>
        protected override T ReadInternal<T>(IHttpInputMessage message)
        {
            try
            {

                if (CompressionEnabled == false)
                {
                    return base.ReadInternal<T>(message);
                }

                var settings = GetXmlReaderSettings();

                // decompress
                string encoding = message.Headers.Get("Content-Encoding");
                // The check is a case-sensitive substring match, so "gzip" and "x-gzip" are
                // matched but "GZIP" is not.
                if (!string.IsNullOrEmpty(encoding) && encoding.Contains("gzip"))
                {
                    // The whole body is decompressed into memory before parsing begins.
                    MemoryStream decompressedStream = Utilities.DecompressStream(message.Body);
                    try
                    {
                        return ReadInternalXml<T>(decompressedStream, settings);
                    }
                    finally
                    {
                        // Disposed only after ReadInternalXml has fully read it, which the return
                        // inside the try guarantees.
                        if (decompressedStream != null)
                            decompressedStream.Dispose();
                    }
                }
                else
                {
                    // Rewinds in case the body was already read, when the stream is seekable. A
                    // failure here surfaces as ADGConversionException.
                    if (message.Body.CanSeek)
                        message.Body.Position = 0;
                    
                    return ReadInternalXml<T>(message.Body, settings);
                }

            }
            catch (Exception e)
            {
                // Wraps every failure, including decompression and deserialization errors, with
                // the original as the inner exception.
                throw new ADGConversionException("ADG Failed to convert the input message", e);
            }
        }


        protected override void WriteInternal(object content, IHttpOutputMessage message)
        {
            try
            {
                if (CompressionEnabled == false)
                {
                    base.WriteInternal(content, message);
                    return;
                }


                // Uses the charset from the request's Content-Type when present, else
                // DEFAULT_CHARSET, so the XML bytes match the declared encoding.
                System.Text.Encoding charset = GetContentTypeCharset(message.Headers.ContentType,
                    DEFAULT_CHARSET);

                XmlWriterSettings settings = GetXmlWriterSettings();
                
                settings.Encoding = charset;


                // Serializing happens before the body callback is set, so the headers are in
                // place before the request is sent. The output is buffered first so its size is
                // known before choosing whether to compress.
                MemoryStream buffStream = new MemoryStream();

                // Disposing the writer flushes it into buffStream; the Length check below depends
                // on that flush.
                using (XmlWriter xmlWriter = XmlWriter.Create(buffStream, settings))
                {
                    WriteXml(xmlWriter, content);
                }

                byte[] writeoutput;

                // For example, a 1500-byte document is compressed and sent with gzip headers,
                // while an 800-byte one goes out as is with no encoding headers.
                if (buffStream.Length >= MinCompressionSize)
                {
                    writeoutput = Utilities.Compress(buffStream.ToArray());

                    // Accept-Encoding also invites a gzip response, which ReadInternal can decode.
                    message.Headers.Add("Accept-Encoding", "gzip,deflate");
                    message.Headers.Add("Content-Encoding", "gzip");
                }
                else
                {
                    writeoutput = buffStream.ToArray();
                }

                buffStream.Close();

                // The delegate captures the final bytes and runs only when Spring writes the
                // request body.
                message.Body = delegate (Stream stream)
                {
                    stream.Write(writeoutput, 0, writeoutput.Length);
                };



                
            }
            catch (Exception e)
            {
                throw new ADGConversionException("ADG Failed to convert the output message", e);
            }
        }
    }
}
