/*
 * ADG exception thrown when the gzip converters fail to read or write a message body.
 */
using System;

namespace com.intuit.talredex.applications.adg.ADGCore.Exceptions
{
    [Serializable]
    public class ADGConversionException : ADGException
    {
        public ADGConversionException()
            : base()
        {
        }

        public ADGConversionException(string message, Exception innerException)
            : base(message, innerException)
        {
        }

    }


}
