/*
 * Holds a token string together with the moment it expires.
 */
using System;

namespace Portal2.Tokens
{
    public class TokenItem
    {
        /// <summary>Token</summary>
        public String Token { get; set; }

        /// <summary>Expiration</summary>
        public DateTime Expiration { get; set; }
    }
}
