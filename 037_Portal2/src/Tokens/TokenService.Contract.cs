/*
 * Declares registering a renewal callback for each TokenType and reading a token of either type as
 * a string.
 */
using LinqLayer;
using Ninject;
using System;

namespace Portal2.Tokens
{
    public interface ITokenService
    {
        void SetTokenMethod(TokenType type, Func<TokenItem> renewToken);
        string GetToken(TokenType type);
    }

    public enum TokenType { AdminToken, APIToken };
}
