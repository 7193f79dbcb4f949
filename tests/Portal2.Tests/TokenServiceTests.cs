using System;
using Portal2.Tokens;
using Xunit;

/// <summary>Every portal request takes its token from TokenService: a token is fetched again two minutes before it expires.</summary>
public class TokenServiceTests
{
    [Fact]
    public void TokensAreKeptUntilTwoMinutesBeforeExpiryAndFailedLoginsAreNotKept()
    {
        int fetched = 0;
        var tokens = new TokenService();
        Assert.Throws<Exception>(() => tokens.GetToken(TokenType.APIToken));

        tokens.SetTokenMethod(TokenType.APIToken, () => new TokenItem { Token = "t" + ++fetched, Expiration = DateTime.UtcNow.AddMinutes(30) });
        Assert.Equal("t1", tokens.GetToken(TokenType.APIToken));
        Assert.Equal("t1", tokens.GetToken(TokenType.APIToken));

        tokens.SetTokenMethod(TokenType.AdminToken, () => new TokenItem { Token = "a" + ++fetched, Expiration = DateTime.UtcNow.AddMinutes(1) });
        Assert.Equal("a2", tokens.GetToken(TokenType.AdminToken));
        Assert.Equal("a3", tokens.GetToken(TokenType.AdminToken));

        tokens.SetTokenMethod(TokenType.AdminToken, () => { fetched++; return null; });
        Assert.Equal("", tokens.GetToken(TokenType.AdminToken));
        Assert.Equal("", tokens.GetToken(TokenType.AdminToken));
        Assert.Equal(5, fetched);
    }
}
