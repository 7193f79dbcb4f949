/*
 * Exception thrown when a setting needed for a portal API token request is missing.
 */
using System;

namespace cytelor.Server.Security
{
    public class AuthRequestException : Exception
    {
        public AuthRequestException()
            : base()
        {
        }
        public AuthRequestException(String message)
            : base(message)
        {
        }
    }
}
