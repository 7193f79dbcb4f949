/*
 * Carries a token string together with the audience it targets and its UTC expiry.
 */
namespace AlneBex.ServiceModel.Authentication
{
    using System;

    public class AuthToken
    {
        public string Audience { get; set; }
        public DateTime ExpiresAtUtc { get; set; }
        public string TokenString { get; set; }
    }
}
