/*
 * Subtype of RequestClientException that callers can catch on its own. It keeps no extra state and
 * forwards status code, reason phrase, error message and serialized data to its base.
 */
using System;
using System.Net;
using System.Security.Permissions;
using System.Runtime.Serialization;

namespace com.intuit.talredex.applications.adg.RESTGateway.Exceptions
{
    [SerializableAttribute]
    public class UnauthorizedException : RequestClientException
    {

        public UnauthorizedException(HttpStatusCode statusCode, string reasonPhrase, string errorMessage)
            : base(statusCode, reasonPhrase, errorMessage)
        {
        }

        [SecurityPermissionAttribute(SecurityAction.Demand, SerializationFormatter = true)]
        protected UnauthorizedException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
    }
}
