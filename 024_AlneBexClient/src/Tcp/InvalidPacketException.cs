/*
 * Exception thrown when received bytes do not form a valid packet, for example when the signature
 * does not match. It has the standard constructors, including the serialization one.
 */
namespace AlneBex.Client.Tcp
{
    using System;
    using System.Runtime.Serialization;

    [Serializable]
    public class InvalidPacketException : Exception
    {
        public InvalidPacketException() { }

        public InvalidPacketException(string message) : base(message) { }

        public InvalidPacketException(string message, Exception innerException) : base(message, innerException) { }

        protected InvalidPacketException(
            SerializationInfo info,
            StreamingContext context) : base(info, context) { }
    }
}
