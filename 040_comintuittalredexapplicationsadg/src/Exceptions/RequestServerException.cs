/*
 * Sibling of RequestClientException under HttpClientRequestException, separating server-side
 * failures from client-side ones in catch blocks. It adds no fields and forwards all constructor
 * arguments and serialization data unchanged.
 */
using System;
using System.Net;
using System.Security.Permissions;
using System.Runtime.Serialization;

namespace com.intuit.talredex.applications.adg.RESTGateway.Exceptions
{
    [SerializableAttribute]
    public class RequestServerException : HttpClientRequestException
    {

        public RequestServerException(HttpStatusCode statusCode, string reasonPhrase, string errorMessage)
            : base(statusCode, reasonPhrase, errorMessage)
        {
        }

        [SecurityPermissionAttribute(SecurityAction.Demand, SerializationFormatter = true)]
        protected RequestServerException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
    }
}
