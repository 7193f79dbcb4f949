/*
 * Root ADG exception. ExceptionHandlingPolicy rethrows its subclasses as they are instead of
 * wrapping them again.
 */
using System;

namespace com.intuit.talredex.applications.adg.ADGCore.Exceptions
{
    [Serializable]
    public class ADGException : Exception
    {
        public ADGException()
            : base()
        {
        }

        public ADGException(string message)
            : base(message)
        {
        }

        public ADGException(string message, Exception innerException)
            : base(message, innerException)
        {
        }
    }
}
