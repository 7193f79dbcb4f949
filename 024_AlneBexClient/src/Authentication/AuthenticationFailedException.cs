/*
 * Raised when obtaining Azure resources fails; AuthClient passes the underlying error in as the
 * inner exception.
 */
using System;

namespace AlneBex.Client.Authentication
{
	public class AuthenticationFailedException : Exception
	{
		public AuthenticationFailedException ()
		{

		}

		public AuthenticationFailedException (string message) : base (message)
		{

		}

		public AuthenticationFailedException (string message, Exception innerException) : base (message, innerException)
		{

		}
	}
}
