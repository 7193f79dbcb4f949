/*
 * Holds a response's status, headers and body stream, and owns that stream: replacing Body
 * disposes the previous stream, ReadTo disposes it after copying, and Dispose releases it. The
 * finalizer passes false, which leaves the stream untouched.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;

namespace cytelor.Http
{
    public class HttpResponse : IHttpResponse, IDisposable
    {
        private Stream responseStream;

        public IHttpRequest Request { get; set; }

        public HttpStatusCode StatusCode { get; set; }

        public Dictionary<string, string> Headers { get; set; }

        public Stream Body
        {
            get { return responseStream; }
            set
            {
                // Assigning a new body, even Stream.Null, closes the one it replaces.
                if (responseStream != null)
                    responseStream.Dispose();

                responseStream = value;
            }
        }

        ~HttpResponse()
        {
            Dispose(false);
        }

        public void ReadTo(Stream stream)
        {
            // Copies from the current position to the end; afterwards the field still references
            // the disposed stream.
            using (responseStream)
            {
                responseStream.CopyTo(stream);
            }
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        protected virtual void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (responseStream != null)
                {
                    responseStream.Dispose();
                    responseStream = null;
                }
            }
        }
    }
}
