/*
 * Holds a shared access signature string, its audience and its UTC expiry.
 */
using System;

namespace cytelor.Server.Security
{
    public class SharedAccessSignatureToken
    {
        public String Audience { get; set; }
        public DateTime ExpiresAtUtc { get; set; }
        public String TokenString { get; set; }
    }
}
