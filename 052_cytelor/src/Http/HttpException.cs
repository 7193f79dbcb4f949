/*
 * Wraps a failed HTTP response as an exception: the constructor copies the status code and headers
 * and reads the whole body as UTF-8 text, and Message combines the status number with that text.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Runtime.Serialization;
using System.Text;

namespace cytelor.Http
{
    [Serializable]
    public class HttpException : Exception
    {
        public IDictionary<string, string> Headers { get; private set; }

        public HttpStatusCode StatusCode { get; private set; }

        public string Response { get; private set; }

        public HttpException(SerializationInfo info, StreamingContext context) : base(info, context)
        {
            
        }

        public HttpException(IHttpResponse response)
        {            
            StatusCode = response.StatusCode;
            // Copied into a new dictionary, so later changes to the response headers do not alter
            // the exception.
            Headers = response.Headers.ToDictionary(x => x.Key, x => x.Value);
            
            using (var memory = new MemoryStream())
            {
                // This consumes the body; with HttpResponse the stream is also disposed, so the
                // body cannot be read a second time.
                response.ReadTo(memory);
                Response = Encoding.UTF8.GetString(memory.ToArray());
            }
        }

        public override string Message
        {
            // A 404 response with body "missing" gives "HTTP/1.1 404: missing".
            get { return string.Format("HTTP/1.1 {0}: {1}", (int)StatusCode, Response); }
        }
    }
}
