/*
 * Adapts a caller-supplied function into a Service Bus TokenProvider. The function receives the
 * timeout and the previously issued AcsToken and returns a new one. Requests run through the
 * delegate's BeginInvoke/EndInvoke pair, each completed call stores its result for the next call,
 * and the token's expiry becomes the cache-until time.
 */
using System;
using System.IdentityModel.Tokens;
using Common.Logging;
using Microsoft.ServiceBus;

namespace cytelor.Server.Security
{
    public class AcsTokenProvider : TokenProvider
    {
        private readonly Func<TimeSpan, AcsToken> tokenProvider;

        private AcsToken token;

        public AcsTokenProvider(Func<TimeSpan, AcsToken, AcsToken> tokenProvider)
            : base(true, true, TokenScope.Entity)
        {
            // The lock serializes calls to the supplied function, and the captured field is read
            // inside it, so each call sees the latest stored token.
            var providerLock = new Object();
            this.tokenProvider = timeout =>
            {
                lock (providerLock)
                    return tokenProvider(timeout, token);
            };
        }

        protected override IAsyncResult OnBeginGetToken(String appliesTo, String action, TimeSpan timeout, AsyncCallback callback, Object state)
        {
            return tokenProvider.BeginInvoke(timeout, callback, state);
        }

        protected override IAsyncResult OnBeginGetWebToken(String appliesTo, String action, TimeSpan timeout, AsyncCallback callback, Object state)
        {
            // Web token requests share the same asynchronous path.
            return OnBeginGetToken(appliesTo, action, timeout, callback, state);
        }

        protected override SecurityToken OnEndGetToken(IAsyncResult result, out DateTime cacheUntil)
        {
            token = tokenProvider.EndInvoke(result);
            // The NodaTime expiry is converted to a UTC DateTime for the base class cache.
            cacheUntil = token.Expires.ToDateTimeUtc();

            return new SimpleWebSecurityToken(token.Token, cacheUntil);
        }

        protected override String OnEndGetWebToken(IAsyncResult result, out DateTime cacheUntil)
        {
            token = tokenProvider.EndInvoke(result);
            cacheUntil = token.Expires.ToDateTimeUtc();

            return token.Token;
        }
    }
}
