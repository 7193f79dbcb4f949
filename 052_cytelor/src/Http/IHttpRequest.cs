using System;
using System.Collections.Generic;
using IHttpContract = PortalService.ServiceModel.Interfaces.IHttpContract;

namespace cytelor.Http
{
    /// <summary>
    /// Represents data for an HTTP request.
    /// </summary>
    public interface IHttpRequest
    {
        /// <summary>
        /// Gets or sets the HTTP method to be sent with the request.
        /// </summary>
        string Method { get; set; }

        /// <summary>
        /// Gets or sets the URI the request is sent to.
        /// </summary>
        Uri Uri { get; set; }

        /// <summary>
        /// Gets or sets the HTTP headers to be sent with the request.
        /// </summary>
        IDictionary<string, string> Headers { get; set; }

        /// <summary>
        /// Gets or sets the HTTP message body to be sent with the request.
        /// </summary>
        IHttpContent Body { get; set; }

        /// <summary>
        /// The lightweight model for the web response. Useful for routing.
        /// </summary>
        IHttpContract Contract { get; set; }

        /// <summary>
        /// Sends the HTTP request.
        /// </summary>
        IHttpResponse Send();
    }
}
