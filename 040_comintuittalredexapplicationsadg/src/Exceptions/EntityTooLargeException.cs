/*
 * Marks a failed request as a client error for an oversized entity. It adds no data to
 * RequestClientException and only forwards status code, reason phrase and error message, plus the
 * serialization constructor.
 */
using System;
using System.Net;
using System.Security.Permissions;
using System.Runtime.Serialization;

namespace com.intuit.talredex.applications.adg.RESTGateway.Exceptions
{
    [SerializableAttribute]
    public class EntityTooLargeException : RequestClientException
    {

        public EntityTooLargeException(HttpStatusCode statusCode, string reasonPhrase, string errorMessage)
            : base(statusCode, reasonPhrase, errorMessage)
        {
        }

        [SecurityPermissionAttribute(SecurityAction.Demand, SerializationFormatter = true)]
        protected EntityTooLargeException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
    }
}
