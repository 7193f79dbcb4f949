using System;
using System.Collections.Generic;
using System.Net;

namespace cytelor.Http
{
    /// <summary>
    /// Represents data for an HTTP response.
    /// </summary>
    public interface IHttpResponse : IDisposable
    {
        /// <summary>
        /// The request that produced this response, so an interceptor can resend it.
        /// </summary>
        IHttpRequest Request { get; set; }

        /// <summary>
        /// Gets or sets the HTTP status for the response.
        /// </summary>
        HttpStatusCode StatusCode { get; set; }

        /// <summary>
        /// Gets or sets the HTTP headers for the response.
        /// </summary>
        Dictionary<string, string> Headers { get; set; }

        /// <summary>
        /// Gets or sets the HTTP message body for the response.
        /// </summary>
        System.IO.Stream Body { get; set; }

        /// <summary>
        /// Copies the body into the given stream; disposing the response releases the body.
        /// </summary>
        void ReadTo(System.IO.Stream stream);
    }
}
