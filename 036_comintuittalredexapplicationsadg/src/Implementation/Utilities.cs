using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;
using System.Reflection;
using System.Security.Permissions;
using System.Text;
using Common.Logging;
using Spring.Aop.Framework;

namespace com.intuit.talredex.applications.adg.ADGCore.Implementation
{
    public class Utilities
    {
        /// <summary>
        /// Formats the log message.
        /// e.g. "          GatewayFactory AddGatewayFromSpringContextKey - "Gateway settings for key ADG have been properly defined"
        /// </summary>
        /// <param name="type">The type.</param>
        /// <param name="methodName">Name of the method.</param>
        /// <param name="message">The message.</param>
        /// <returns></returns>
        public static string LogMessageFormat(Type type, string methodName, string message)
        {
            // Columns are left-aligned and padded to 30 and 18 characters so log lines line up;
            // longer names are not cut and push the message right.
            return String.Format("{0, -30} {1, -18} - {2}", type.Name, methodName, message);
        }

        /// <summary>
        /// For a type implementing IAopProxy, returns its base type's name instead of the type's
        /// own name.
        /// </summary>
        private static string GetClassTypeName(Type type)
        {
            string TypeName = null;
            if (typeof(IAopProxy).IsAssignableFrom(type))
            {
                TypeName = type.BaseType.Name;
            }
            else
            {
                TypeName = type.Name;
            }
            return TypeName;
        }

        /// <summary>
        /// Compresses the specified byte array.
        /// </summary>
        /// <param name="byteArray">The byte array.</param>
        /// <returns></returns>
        public static byte[] Compress(byte[] byteArray)
        {
                        
            using (MemoryStream ms = new MemoryStream())
            {
                // leaveOpen is true so ms survives disposing the gzip stream; that disposal writes
                // the final block and footer, so reading must follow this block.
                using (GZipStream gZipStream = new GZipStream(ms, CompressionMode.Compress, true))
                {
                    //write buffer to compressed stream
                    gZipStream.Write(byteArray, 0, byteArray.Length);
                }

                // Rewind so the copy starts at the gzip header instead of the end of the written
                // data.
                ms.Position = 0;
                return StreamToByteArrayTransformer(ms);

            }
        }

        /// <summary>
        /// Decompresses the specified byte array.
        /// </summary>
        /// <param name="byteArray">The byte array.</param>
        /// <returns></returns>
        public static byte[] Decompress(byte[] byteArray)
        {
            byte[] buffer;
            using (MemoryStream ms = new MemoryStream())
            {
                // After the write the position is at the end, so it is reset before decompressing.
                ms.Write(byteArray, 0, byteArray.Length);
                
                // leaveOpen is true; ms is disposed by the outer using block.
                using (GZipStream gZipStream = new GZipStream(ms, CompressionMode.Decompress, true))
                {
                    // Reset positin back to first
                    ms.Position = 0;
                    // Data that is not valid gzip throws instead of returning a partial buffer.
                    buffer = StreamToByteArrayTransformer(gZipStream);          
     
                }

            }

            return buffer;
        }

        /// <summary>
        /// Decompresses the stream.
        /// </summary>
        /// <param name="compressed">The compressed.</param>
        /// <returns></returns>
        public static MemoryStream DecompressStream(Stream compressed)
        {
            // A seekable input is rewound, so decompression starts at position 0 whatever the
            // caller's position was; a network stream is read from where it stands.
            if (compressed.CanSeek)
                compressed.Position = 0;
            
            // leaveOpen keeps the caller's stream open; disposing it stays the caller's job.
            using (var zip = new GZipStream(compressed, CompressionMode.Decompress, true))
            {                                
                // The caller owns and disposes the returned stream; it is rewound so it can be
                // read at once.
                MemoryStream newStream = new MemoryStream();

                zip.CopyTo(newStream);    
                newStream.Position = 0;
                return newStream;
            }
        }


        /// <summary>
        /// Streams to byte array transformer.
        /// </summary>
        /// <param name="stream">The stream.</param>
        /// <returns></returns>
        public static byte[] StreamToByteArrayTransformer(Stream stream)
        {
            // Reads from the current position to the end; the input is neither rewound nor
            // disposed.
            using (MemoryStream ms = new MemoryStream())
            {
                // Copy contents of response stream to memoryStream
                stream.CopyTo(ms);
                return ms.ToArray();
                  
              }           
         
        }

        /// <summary>
        /// Copies the stream.
        /// </summary>
        /// <param name="input">The input.</param>
        /// <param name="output">The output.</param>
        public static void CopyStream(Stream input, Stream output)
        {
            // 8 * 1024 = 8192-byte buffer; copies until Read returns 0, and output is neither
            // flushed nor rewound.
            byte[] buffer = new byte[8 * 1024];
            int bytesRead;
            while ((bytesRead = input.Read(buffer, 0, buffer.Length)) > 0)
            {                
                output.Write(buffer, 0, bytesRead);
            }
        }

        /// <summary>
        /// Converts the stream into a string
        /// </summary>
        /// <param name="input">The input.</param>
        /// <returns></returns>
        public static string StreamToString(Stream input)
        {
            string outputString = null;

            // Disposing the reader also closes the input stream.
            using (StreamReader inputStreamReader = new StreamReader(input, Encoding.UTF8))
            {
                outputString = inputStreamReader.ReadToEnd();   
   
            }

            return outputString;
        }

        /// <summary>
        /// Strings to stream.
        /// </summary>
        /// <param name="s">The s.</param>
        /// <returns></returns>
        public static Stream StringToStream(string s)
        {   
            MemoryStream stream = new MemoryStream();
            // Disposing the writer would close the stream, so it is only flushed. WriteLine
            // appends Environment.NewLine, so the stream holds s plus a line break.
            StreamWriter writer = new StreamWriter(stream);
            writer.WriteLine(s);
            writer.Flush();
            stream.Position = 0;
            return stream;
        }
    }
 
 }
