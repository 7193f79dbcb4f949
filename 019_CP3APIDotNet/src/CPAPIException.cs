/*
 * Defines a serializable exception type derived from SystemException, offering the usual four
 * constructors, each passing its arguments to the base.
 */
using System;

namespace CP3APIDotNet
{
    [Serializable]
    public class CPAPIException : SystemException
    {
        public CPAPIException() { }
        public CPAPIException(string message) : base(message) { }
        /// <summary>
        /// Restores the exception's state from serialized data during deserialization.
        /// </summary>
        protected CPAPIException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) { }
        public CPAPIException(string message, Exception innerException) : base(message, innerException){}
    }
}
