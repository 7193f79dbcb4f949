// Stand-in for the token providers of WindowsAzure.ServiceBus (Microsoft.ServiceBus): a provider
// gives its web token through the Begin/End pair that a subclass may override (to fetch tokens
// from elsewhere); the shared-access-signature provider gives the signature it was made with.
using System;
using System.Collections.ObjectModel;
using System.IdentityModel.Tokens;
using System.Threading.Tasks;

namespace Microsoft.ServiceBus
{
    public enum TokenScope
    {
        Namespace,
        Entity
    }

    public abstract class TokenProvider
    {
        protected TokenProvider(bool cacheTokens, bool supportHttpAuthorization, TokenScope tokenScope) { }

        public static TokenProvider CreateSharedAccessSignatureTokenProvider(string sharedAccessSignature)
        {
            return new SignatureProvider(sharedAccessSignature);
        }

        /// <summary>The web token for an address, as the provider hands it out.</summary>
        internal string GetWebToken(string appliesTo, TimeSpan timeout)
        {
            DateTime cacheUntil;
            return OnEndGetWebToken(OnBeginGetWebToken(appliesTo, "Send", timeout, null, null), out cacheUntil);
        }

        protected abstract IAsyncResult OnBeginGetToken(string appliesTo, string action, TimeSpan timeout, AsyncCallback callback, object state);
        protected abstract IAsyncResult OnBeginGetWebToken(string appliesTo, string action, TimeSpan timeout, AsyncCallback callback, object state);
        protected abstract SecurityToken OnEndGetToken(IAsyncResult result, out DateTime cacheUntil);
        protected abstract string OnEndGetWebToken(IAsyncResult result, out DateTime cacheUntil);

        private class SignatureProvider : TokenProvider
        {
            private readonly string signature;

            public SignatureProvider(string signature) : base(true, true, TokenScope.Entity)
            {
                this.signature = signature;
            }

            protected override IAsyncResult OnBeginGetToken(string appliesTo, string action, TimeSpan timeout, AsyncCallback callback, object state)
            {
                return Task.FromResult(signature);
            }

            protected override IAsyncResult OnBeginGetWebToken(string appliesTo, string action, TimeSpan timeout, AsyncCallback callback, object state)
            {
                return Task.FromResult(signature);
            }

            protected override SecurityToken OnEndGetToken(IAsyncResult result, out DateTime cacheUntil)
            {
                cacheUntil = DateTime.MaxValue;
                return new SharedAccessSignatureToken(((Task<string>)result).Result);
            }

            protected override string OnEndGetWebToken(IAsyncResult result, out DateTime cacheUntil)
            {
                cacheUntil = DateTime.MaxValue;
                return ((Task<string>)result).Result;
            }
        }
    }

    public class SimpleWebSecurityToken : SecurityToken
    {
        private readonly string id = Guid.NewGuid().ToString();

        public SimpleWebSecurityToken(string token, DateTime expiresOn)
        {
            Token = token;
            ValidTo = expiresOn;
        }

        public string Token { get; private set; }
        public override string Id => id;
        public override ReadOnlyCollection<SecurityKey> SecurityKeys => new ReadOnlyCollection<SecurityKey>(new SecurityKey[0]);
        public override DateTime ValidFrom => DateTime.MinValue;
        public override DateTime ValidTo { get; }
    }

    public class SharedAccessSignatureToken : SimpleWebSecurityToken
    {
        public SharedAccessSignatureToken(string tokenString) : base(tokenString, DateTime.MaxValue) { }
    }
}
