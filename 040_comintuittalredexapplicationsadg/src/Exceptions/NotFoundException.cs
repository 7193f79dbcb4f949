/*
 * A RequestClientException subtype that callers can catch on its own. It adds no state and passes
 * status code, reason phrase and error message to its base.
 */
using System;
using System.Net;
using System.Security.Permissions;
using System.Runtime.Serialization;

namespace com.intuit.talredex.applications.adg.RESTGateway.Exceptions
{
    [SerializableAttribute]
    public class NotFoundException : RequestClientException
    {
        public NotFoundException(HttpStatusCode statusCode, string reasonPhrase, string errorMessage)
            : base(statusCode, reasonPhrase, errorMessage)
        {
        }

        [SecurityPermissionAttribute(SecurityAction.Demand, SerializationFormatter = true)]
        protected NotFoundException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
    }
}
