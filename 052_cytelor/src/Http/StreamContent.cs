/*
 * Copies data from a provider's stream into a request body in chunks without buffering it,
 * optionally reporting the running byte count. The source stream is opened only inside WriteTo,
 * when the body is sent, and is disposed when copying ends.
 */
using System;
using System.Net;
using System.IO;

namespace cytelor.Http
{
    public class StreamContent : IHttpContent
    {
        private readonly Func<Stream> streamProvider;
        private readonly Action<long> progressCallback;

        public StreamContent(Func<Stream> streamProvider)
        {
            this.streamProvider = streamProvider;
        }

        public StreamContent(Func<Stream> streamProvider, Action<long> progressCallback):
            this(streamProvider)
        {
            this.progressCallback = progressCallback;
        }

        public void WriteTo(HttpWebRequest request)
        {
            request.ContentType = "application/octet-stream";
            // Chunked transfer with write buffering off lets the body go out without a known
            // length and without being held in memory.
            request.SendChunked = true;
            request.AllowWriteStreamBuffering = false;

            using (var requestStream = request.GetRequestStream())
            {
                using (var readStream = streamProvider())
                {
                    bool flagProgress = false;
                    long count = 0;

                    while (true)
                    {
                        byte[] buffer = new byte[81920];
                        int bytesCount = readStream.Read(buffer, 0, buffer.Length);

                        if (bytesCount == 0)
                        {                            
                            // An empty source still reports once, with 0; otherwise the last
                            // report came after the final chunk, so none is repeated here.
                            if (!flagProgress && progressCallback != null)
                            {
                                progressCallback(count);
                            }

                            break;
                        }
                        else
                        {
                            requestStream.Write(buffer, 0, bytesCount);
                        }

                        count += bytesCount;

                        if (progressCallback != null)
                        {
                            flagProgress = true;
                            // Counts are cumulative: if reads return 81920 and then 18080 bytes,
                            // the callback sees 81920 and then 100000.
                            progressCallback(count);
                        }
                    }
                }
            }
        }
    }
}
