/*
 * Wraps a caller-supplied function as a Service Bus TokenProvider for shared access signatures.
 * The function gets the timeout and the last token issued and returns a new one. Calls run
 * asynchronously through BeginInvoke/EndInvoke, and each result is stored so the next call can see
 * it. ExpiresAtUtc is passed to the base class as the cache-until time.
 */
using System;
using System.IdentityModel.Tokens;
using Common.Logging;
using Microsoft.ServiceBus;

namespace cytelor.Server.Security
{
    public class SharedAccessSignatureTokenProvider : TokenProvider
    {
        private readonly Func<TimeSpan, SharedAccessSignatureToken> tokenProvider;

        private SharedAccessSignatureToken token;

        public SharedAccessSignatureTokenProvider(Func<TimeSpan, SharedAccessSignatureToken, SharedAccessSignatureToken> tokenProvider)
            : base(true, true, TokenScope.Entity)
        {
            // Serializes calls to the supplied function; the captured token field is read inside
            // the lock, so each call receives the most recent token.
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
            return OnBeginGetToken(appliesTo, action, timeout, callback, state);
        }

        protected override SecurityToken OnEndGetToken(IAsyncResult result, out DateTime cacheUntil)
        {
            token = tokenProvider.EndInvoke(result);
            // ExpiresAtUtc is already a DateTime, so it is passed through without conversion.
            cacheUntil = token.ExpiresAtUtc;

            // The full namespace is needed because the local class of the same name would
            // otherwise be chosen.
            return new Microsoft.ServiceBus.SharedAccessSignatureToken(token.TokenString);
        }

        protected override String OnEndGetWebToken(IAsyncResult result, out DateTime cacheUntil)
        {
            token = tokenProvider.EndInvoke(result);
            cacheUntil = token.ExpiresAtUtc;

            return token.TokenString;
        }
    }
}
