/*
 * ADG exception wrapping a WebException and exposing its status and response.
 */
using System;
using System.Net;

namespace com.intuit.talredex.applications.adg.ADGCore.Exceptions
{
    [Serializable]
    public class ADGCommunicationException : ADGException
    {
        public ADGCommunicationException()
            : base()
        {
        }

        public ADGCommunicationException(string message, WebException innerException)
            : base(message, innerException)
        {
        }

        /// <summary>
        /// Status and Response cast InnerException, so they only work on instances built with the
        /// two-argument constructor; after the parameterless one InnerException is null and reading
        /// them throws.
        /// </summary>
        public WebExceptionStatus Status
        {
            get 
            { 
                return ((WebException) this.InnerException).Status; 
            }
        }

        public WebResponse Response
        {
            get
            {
                return ((WebException)this.InnerException).Response;
            }
        }
    }


}
