/*
 * Wraps Spring's FormHttpMessageConverter so form and multipart request bodies can be gzipped.
 * Reading and the capability checks delegate straight to the helper. Write lets the helper write
 * directly when compression is off or the message is not a WebClientHttpRequest. Otherwise it
 * switches the request to chunked sending with no automatic decompression and has the helper write
 * into a MultipartHttpOutputMessage that captures headers and bytes. If the captured body reaches
 * MinCompressionSize, it copies those headers, adds gzip headers and sends the compressed bytes;
 * if not, the helper writes again straight to the real request. Any failure becomes
 * ADGConversionException.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using Spring.Http;
using Spring.Http.Client;
using System.Net;
using Spring.Http.Converters;
using System.IO;
using com.intuit.talredex.applications.adg.ADGCore.Exceptions;



namespace com.intuit.talredex.applications.adg.ADGCore.Implementation
{
    public class GZipFormHttpMessageConverter : IHttpMessageConverter
    {
        public bool CompressionEnabled { get; private set; }
        public int MinCompressionSize { get; private set; }

        /// <summary>
        /// One helper per converter instance, reused by every call.
        /// </summary>
        private FormHttpMessageConverter helperConverter = new FormHttpMessageConverter();

        public GZipFormHttpMessageConverter()
        {
            CompressionEnabled = true;
            MinCompressionSize = Constants.COMPRESSION_DEFAULT_THRESHOLD;
        }

        public GZipFormHttpMessageConverter(bool compressionEnabled
            , int minCompressionSize)
        {
            CompressionEnabled = compressionEnabled;
            MinCompressionSize = minCompressionSize;
        }




        public void Write(object content, MediaType contentType
                    , IHttpOutputMessage message)
        {
            try
            {
                // The type test is needed because the compressed path reaches through to the
                // underlying HttpWebRequest.
                if (CompressionEnabled == false || message is WebClientHttpRequest == false)
                {
                    helperConverter.Write(content, contentType, message);
                    return;
                }

                // make sure we can get the data compressed (since it may be chunked) otherwise, just let dotNet Spring handle it
                (message as WebClientHttpRequest).HttpWebRequest.SendChunked = true;

                //don't let .Net try and decompress our output
                (message as WebClientHttpRequest).HttpWebRequest.AutomaticDecompression = DecompressionMethods.None;

                // write to buffer, compress if > threshold, otherwise write uncompressed with no headers
                MultipartHttpOutputMessage outputMessage = new MultipartHttpOutputMessage();

                // The capture message runs the helper's body delegate at once, filling ByteOutput.
                // When the result falls below the threshold, for example 600 bytes against 1024,
                // this buffer is discarded and the content is serialized a second time directly
                // into the real request.
                helperConverter.Write(content, contentType, outputMessage);

                // compress if necessary
                if (outputMessage.ByteOutput.Length >= MinCompressionSize)
                {
                    // Copies headers the helper set on the capture message, such as its content
                    // type, so they describe the compressed bytes.
                    foreach(string key in outputMessage.Headers.AllKeys)
                    {
                         message.Headers.Add(key, outputMessage.Headers[key]);
                    }

                    message.Headers.Add("Accept-Encoding", "gzip");
                    message.Headers.Add("Content-Encoding", "gzip");

                    // compress
                    byte[] cByteArray = Utilities.Compress(outputMessage.ByteOutput);

                    message.Body = delegate (Stream stream)
                    {
                        stream.Write(cByteArray, 0, cByteArray.Length);
                    };
                }
                else
                {
                    // write uncompressed
                    helperConverter.Write(content, contentType, message);
                }
            }
            catch (Exception e)
            {
                throw new ADGConversionException("ADG Failed to convert the output message", e);
            }
        }

        /// <summary>
        /// Read has no decompression path here; responses go to the form converter unchanged.
        /// </summary>
        public T Read<T>(IHttpInputMessage message) where T : class
        {
            return helperConverter.Read<T>(message);
        }

        public bool CanRead(Type type, MediaType mediaType)
        {
            return helperConverter.CanRead(type, mediaType);
        }

        public bool CanWrite(Type type, MediaType mediaType)
        {
            return helperConverter.CanWrite(type, mediaType);
        }

        public IList<MediaType> SupportedMediaTypes
        {
            get { return helperConverter.SupportedMediaTypes; }
        }                
    }



    /// <summary>
    /// Capture-only output message. Setting Body runs the delegate immediately against an internal
    /// memory stream and snapshots the bytes into ByteOutput. Reading Body throws, and ByteOutput
    /// stays null until Body has been set.
    /// </summary>
    internal class MultipartHttpOutputMessage : IHttpOutputMessage
    {
        HttpHeaders headers;

        public byte[] ByteOutput { get; private set; }


        public MultipartHttpOutputMessage()
        {
            headers = new HttpHeaders();
        }

        public HttpHeaders Headers
        {
            get { return headers; }
        }

        /// <summary>
        /// The stream is never reset, so a second Body assignment appends and ByteOutput then holds
        /// both writes.
        /// </summary>
        MemoryStream mywriter = new MemoryStream();

        public Action<Stream> Body
        {
            get
            {
            
                throw new InvalidOperationException();
            }
            set
            {
                WritePartBody(value);
            }
        }

        void WritePartBody(Action<Stream> body)
        {
            body(mywriter);

            ByteOutput = mywriter.ToArray();

        }
    }


}
