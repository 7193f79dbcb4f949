/*
 * Groups client-side request failures: NotFoundException, UnauthorizedException and
 * EntityTooLargeException derive from it, so one catch handles all three. It adds no fields beyond
 * HttpClientRequestException.
 */
using System;
using System.Net;
using System.Security.Permissions;
using System.Runtime.Serialization;

namespace com.intuit.talredex.applications.adg.RESTGateway.Exceptions
{
    [SerializableAttribute]
    public class RequestClientException : HttpClientRequestException
    {

        public RequestClientException(HttpStatusCode statusCode, string reasonPhrase, string errorMessage)
            : base(statusCode, reasonPhrase, errorMessage)
        {
        }

        [SecurityPermissionAttribute(SecurityAction.Demand, SerializationFormatter = true)]
        protected RequestClientException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
    }
}
