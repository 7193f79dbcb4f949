/*
 * Gzip-compresses response bodies for clients whose Accept-Encoding lists gzip, by wrapping the
 * response's content delegate.
 */
using System.IO.Compression;
using System.Linq;
using Nancy;

namespace cytelor.Server.Infrastructure
{
    public class GZipHandler
    {
        public void Compress(NancyContext context)
        {
            if (context.Request.Headers.AcceptEncoding.Contains("gzip"))
            {
                context.Response.Headers["Content-Encoding"] = "gzip";

                // The original writer is captured first, so the new delegate can run it against
                // the gzip stream.
                var render = context.Response.Contents;
                context.Response.Contents = stream =>
                {
                    // Disposing the GZipStream writes the final gzip data and also closes the
                    // response stream, because leaveOpen is not set.
                    using (var gzip = new GZipStream(stream, CompressionMode.Compress))
                    {
                        render(gzip);
                    }
                };
            }
        }
    }
}
