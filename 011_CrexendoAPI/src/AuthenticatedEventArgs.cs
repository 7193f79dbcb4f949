/*
 * Carries the token passed to OnAuthenticated subscribers when the socket reports AUTHENTICATED.
 */
using System;

namespace CrexendoAPI
{
    public class AuthenticatedEventArgs : EventArgs
    {
        public string Token { get; private set; }

        public AuthenticatedEventArgs(string token)
        {
            this.Token = token;
        }
    }
}
