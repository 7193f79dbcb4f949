/*
 * Base exception for HTTP request failures, holding the status code, reason phrase and error body
 * text. The reason phrase doubles as the exception Message. GetObjectData stores the three values
 * under fixed names and the protected serialization constructor reads them back, so both sides
 * must use the same names.
 */
using System;
using System.Net;
using System.Security.Permissions;
using System.Runtime.Serialization;

namespace com.intuit.talredex.applications.adg.RESTGateway.Exceptions
{
    [SerializableAttribute]
    public class HttpClientRequestException : Exception
    {
        const string net_http_message_not_success_statuscode = "Response status code does not indicate success: {0} ({1}).";
        private readonly HttpStatusCode statusCode;
        private readonly string reasonPhrase;
        private readonly string errorMessage;


        public HttpClientRequestException(HttpStatusCode statusCode, string reasonPhrase, string errorMessage)
            : base(reasonPhrase)
        {
            this.statusCode = statusCode;
            this.reasonPhrase = reasonPhrase;
            this.errorMessage = errorMessage;
        }

        [SecurityPermissionAttribute(SecurityAction.Demand, SerializationFormatter = true)]
        protected HttpClientRequestException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
            statusCode = (HttpStatusCode)info.GetInt16("StatusCode");
            reasonPhrase = info.GetString("ReasonPhrase");
            errorMessage = info.GetString("ErrorMessage");
        }

        [SecurityPermissionAttribute(SecurityAction.Demand, SerializationFormatter = true)]
        public override void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            // Null info throws before any entry is written.
            if (info == null)
            {
                throw new ArgumentNullException("info");
            }

            // Entry names here must match those read by the serialization constructor; base data
            // is added last.
            info.AddValue("StatusCode", (int)this.StatusCode);
            info.AddValue("ReasonPhrase", this.ReasonPhrase);
            info.AddValue("ErrorMessage", this.ErrorMessage);


            base.GetObjectData(info, context);
        }

        public HttpStatusCode StatusCode { get { return statusCode; } }

        public string ReasonPhrase { get { return reasonPhrase; } }

        public string ErrorMessage { get { return errorMessage; } }


    }
}
