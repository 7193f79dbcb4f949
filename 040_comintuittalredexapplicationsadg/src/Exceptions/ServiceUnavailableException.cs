/*
 * Defines the exception that EnsureSuccessStatusCode in SimplerHttpClient throws for HTTP 503.
 * Because it derives from RequestServerException, a handler for the general server-error type also
 * catches it.
 */
using System;
using System.Net;
using System.Net.Http;
using System.Runtime.Serialization;
using System.Security.Permissions;

namespace com.intuit.talredex.applications.adg.RESTGateway.Exceptions

{
    [Serializable]
    public class ServiceUnavailableException : RequestServerException
    {
        public ServiceUnavailableException(HttpStatusCode statusCode, string reasonPhrase, string errorMessage) : base(statusCode, reasonPhrase, errorMessage)
        {
        }

        /// <summary>
        /// This constructor rebuilds the exception from serialized data and forwards that data to
        /// the base type.
        /// </summary>
        [SecurityPermission(SecurityAction.Demand, SerializationFormatter = true)]
        protected ServiceUnavailableException(SerializationInfo info, StreamingContext context) : base(info, context)
        {
        }

    }
}
