/*
 * ADG exception that ExceptionHandlingPolicy throws when a Spring ObjectsException subclass
 * reaches it, carrying the original as the inner exception.
 */
using System;

namespace com.intuit.talredex.applications.adg.ADGCore.Exceptions
{
    [Serializable]
    public class ADGGatewayConfigurationException : ADGException
    {
        public ADGGatewayConfigurationException()
            : base()
        {
        }

        public ADGGatewayConfigurationException(string message)
            : base(message)
        {
        }

        public ADGGatewayConfigurationException(string message, Exception innerException)
            : base(message, innerException)
        {
        }
    }
}
