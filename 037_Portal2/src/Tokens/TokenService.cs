using System;
using System.Collections.Generic;

namespace Portal2.Tokens
{
    /// <summary>This service has the responsability to get and manage the tokens used for requests to Services</summary>
    public class TokenService : ITokenService
    {
        /// <summary>This list will contain the list of tokens for each type</summary>
        Dictionary<TokenType, TokenItem> tokens = new Dictionary<TokenType, TokenItem>();

        /// <summary>This list will contain the methods to use to get a token for each type</summary>
        Dictionary<TokenType, Func<TokenItem>> tokenFetcher = new Dictionary<TokenType, Func<TokenItem>>();

        /// <summary>Prevents fetching or replacing tokens concurrently</summary>
        object tokenLock = new object();

        /// <summary>Sets the method that will be used to get a token of the given type</summary>
        public void SetTokenMethod(TokenType type, Func<TokenItem> renewToken)
        {
            // Registering a method again for the same type replaces the previous one, so the last
            // call wins; a token already cached for that type is kept until it expires.
            if (tokenFetcher.ContainsKey(type))
            {
                tokenFetcher[type] = renewToken;
                return;
            }
            tokenFetcher.Add(type, renewToken);
        }

        /// <summary>
        /// Gets a token. If the token already exists and is not expired, it is returned
        /// otherwise, it is fetched using the corresponding token method.
        /// </summary>
        public string GetToken(TokenType type)
        {
            lock (tokenLock)
            {
                // Fetching needs a registered method, so a token type must be set up before the
                // first request for it.
                if (!tokenFetcher.ContainsKey(type))
                {
                    throw new Exception($"Cannot retrieve a token {type} before the token method has been set");
                }
                
                // delete the token if not valid anymore
                if (tokens.ContainsKey(type))
                {
                    // A token is dropped two minutes before it expires, so a request never starts
                    // with a token that could lapse on the way. Expiration is converted to local
                    // time and compared with local now; for example, one expiring at 10:01 local
                    // is refetched from 09:59 on.
                    if (tokens[type].Expiration.ToLocalTime() < DateTime.Now.AddMinutes(2))
                    {
                        tokens.Remove(type);
                    }
                }

                // retrieve the token
                if (!tokens.ContainsKey(type))
                {
                    // GET THE TOKEN
                    TokenItem token = tokenFetcher[type]();

                    // IF NO TOKEN DO NOT ADD
                    if (token == null)
                        return string.Empty;

                    // The fetch runs inside the lock, so concurrent callers wait for a single
                    // fetch instead of each calling the token method.
                    tokens.Add(type, token);
                }

                return tokens[type].Token;
            }
        }
    }
}
