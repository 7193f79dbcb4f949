/*
 * Compresses a response with gzip when the request accepts it. It sets the Content-Encoding header
 * and wraps the response's body writer so the body is written through a GZipStream.
 */
using Nancy;
using System;
using System.Linq;
using System.Text;

namespace AlneBex.Bootstrapper.Nancy
{
    public class GZipHandler
    {
        public void Compress(NancyContext context)
        {
            var acceptEncodingHeader = context.Request.Headers.AcceptEncoding;

            //Enable gzip compression
            if (acceptEncodingHeader.Contains("gzip"))
            {
                context.Response.Headers["Content-Encoding"] = "gzip";

                // Keeps the original writer first; the new delegate calls this saved copy, not the
                // property it replaces, which avoids calling itself.
                var contents = context.Response.Contents;
                context.Response.Contents = stream =>
                {
                    //Dispose the GZipStream before the underlying stream.
                    using (var gzip = new System.IO.Compression.GZipStream(stream, System.IO.Compression.CompressionMode.Compress))
                    {
                        // The original writer fills the gzip stream, and disposing it at the end
                        // of the using block writes the gzip trailer.
                        contents(gzip);
                    }
                };
            }
        }
    }
}
