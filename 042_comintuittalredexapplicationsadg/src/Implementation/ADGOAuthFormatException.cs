/*
 * Exception whose own Message property holds the text given to its constructor; the parameterless
 * form leaves it null.
 */
using System;

namespace com.intuit.talredex.applications.adg.Authentication.Implementation
{
    #region Attributes

    public class ADGOAuthFormatException : Exception
    {
        public string Message { get; set; }

        public ADGOAuthFormatException() { }

        public ADGOAuthFormatException(string message) 
        {
            Message = message;
        }
    }

    #endregion
}
