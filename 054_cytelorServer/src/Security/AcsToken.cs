/*
 * Pairs an access token string with the instant it expires.
 */
using System;
using NodaTime;

namespace cytelor.Server.Security
{
    public class AcsToken
    {
        public Instant Expires { get; set; }
        public String Token { get; set; }
    }
}
