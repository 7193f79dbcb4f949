/*
 * Exception that carries the HTTP status, the status text and the parsed service error. The
 * message is built as "<status name> - <description>".
 */
using System.Net;
using com.intuit.talredex.applications.adg.OIIGateway.Domain;
using com.intuit.talredex.applications.adg.OIIGateway.OIIDomain;
using Configuration_NS = com.intuit.talredex.applications.adg.ADGCore.Configuration;
using com.intuit.talredex.applications.adg.ADGCore.Exceptions;

namespace com.intuit.talredex.applications.adg.OIIGateway.Interface
{
    public class OIIException : ADGException
    {
        public HttpStatusCode HttpStatusCode { get; private set; }

        public string StatusDescription { get; private set; }

        public OIIError Error { get; private set; }

        /// <summary>
        /// HttpStatusCode.ToString gives the enum name. For example, status 404 with description
        /// "Not Found" yields the message "NotFound - Not Found".
        /// </summary>
        public OIIException(HttpStatusCode httpStatusCode, string statusDesc, OIIError error)
            : base(string.Format("{0} - {1}", httpStatusCode.ToString(), statusDesc))
        {
            HttpStatusCode = httpStatusCode;
            StatusDescription = statusDesc;
            Error = error;
        }
    }
}
