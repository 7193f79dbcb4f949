/*
 * Exception thrown by token validation when a token is malformed, wrongly signed or expired.
 */
using System;

namespace cytelor.Server.Security
{
    public class SecurityTokenException : Exception
    {
        public SecurityTokenException(String message)
            : base(message)
        {
        }
        public SecurityTokenException(String message, Exception innerException)
            : base(message, innerException)
        {
        }
    }
}
