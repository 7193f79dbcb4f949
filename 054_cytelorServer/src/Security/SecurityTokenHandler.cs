/*
 * Issues and checks compact signed tokens. CreateToken copies the claims, adds an "exp" Unix
 * timestamp, JSON-encodes and Base64-encodes them, then appends a dot and a Base64 HMAC-SHA256 of
 * that text keyed with SecurityKey. ValidateToken splits on the dot and recomputes the HMAC over
 * the first part. Only when it matches the second part does it decode the claims, reject them if
 * "exp" has passed, and remove "exp" before returning. SecurityKey must be set before either call,
 * and GenerateKey supplies 256 random bytes for it.
 */
using System;
using System.Collections.Generic;
using System.Security.Cryptography;
using cytelor.Http;
using NodaTime;
using cytelor.Server.Model;

namespace cytelor.Server.Security
{
    public class SecurityTokenHandler : ISecurityTokenHandler
    {
        private IHttpUtility util;
        private IClock clock;

        public Byte[] SecurityKey { get; set; }

        public SecurityTokenHandler(IHttpUtility util, IClock clock)
        {
            this.util = util;
            this.clock = clock;
        }

        public SecurityTokenResource CreateToken(IDictionary<String, Object> claims, Duration lifetime)
        {
            // Copying leaves the caller's dictionary untouched; Add throws if the caller already
            // supplied "exp".
            claims = new Dictionary<String, Object>(claims);
            // For example, now at 1,000,000 with a one-hour lifetime stores exp 1,003,600.
            claims.Add("exp", (clock.GetCurrentInstant() + lifetime).ToUnixTimestamp());

            var content = util.Base64Encode(util.GetBytes(util.JsonEncode(claims)));
            using (var sha = new HMACSHA256(SecurityKey))
            {
                // The MAC covers the Base64 text, not the raw JSON, matching what ValidateToken
                // recomputes.
                var hash = sha.ComputeHash(util.GetBytes(content));

                return new SecurityTokenResource()
                {
                    access_token = content + "." + util.Base64Encode(hash),
                    expires_in = (Int32)lifetime.ToTimeSpan().TotalSeconds
                };
            }
        }

        public IDictionary<String, Object> ValidateToken(String token)
        {
            // Null and empty tokens are both reported as ArgumentNullException.
            if(String.IsNullOrEmpty(token))
                throw new ArgumentNullException("token");

            var parts = token.Split('.');
            // Anything other than exactly one dot is rejected as an invalid format.
            if (parts.Length == 2)
            {
                var content = parts[0];
                var hash = parts[1];

                using (var sha = new HMACSHA256(SecurityKey))
                {
                    var hashBytes = sha.ComputeHash(util.GetBytes(content));
                    // compared in full whatever the first difference, so the time taken does not tell how much matched
                    var expected = util.Base64Encode(hashBytes);
                    // Unequal lengths make diff nonzero even when the shared prefix matches.
                    var diff = expected.Length ^ hash.Length;
                    for (var i = 0; i < expected.Length && i < hash.Length; i++)
                        diff |= expected[i] ^ hash[i];
                    if (diff == 0)
                    {
                        var claims = util.JsonDecode<Dictionary<String, Object>>(util.GetString(util.Base64Decode(content)));
                        if (claims.ContainsKey("exp"))
                        {
                            var exp = Convert.ToInt32(claims["exp"]);
                            // Using >= means a token is already expired at its exact exp second.
                            if (clock.GetCurrentInstant() >= Instant.FromUnixTimeSeconds(exp))
                                throw new SecurityTokenException("Token is expired.");
                            // Removing exp hands back only the claims the issuer supplied.
                            claims.Remove("exp");
                        }

                        return claims;
                    }

                    throw new SecurityTokenException("Signature does not match.");
                }
            }

            throw new SecurityTokenException("Token format is invalid.");
        }

        public Byte[] GenerateKey()
        {
            using (var rand = new RNGCryptoServiceProvider())
            {
                var bytes = new Byte[256];

                rand.GetBytes(bytes);

                return bytes;
            }
        }
    }
}
