/*
 * ADG exception for bad input that keeps the raw input text in InvalidInput and builds the message
 * "Invalid input: {input}".
 */
using System;

namespace com.intuit.talredex.applications.adg.ADGCore.Exceptions
{
    [Serializable]
    public class ADGInvalidInputException : ADGException
    {
        public string InvalidInput {get; set;}
        public ADGInvalidInputException() : base()
        {
        }

        public ADGInvalidInputException(string invalidInput, Exception innerException)
            : base(string.Format("Invalid input: {0}", invalidInput), innerException)
        {
            InvalidInput = invalidInput;
        }
    }
}
