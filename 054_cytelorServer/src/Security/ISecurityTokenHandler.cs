using System;
using System.Collections.Generic;
using NodaTime;
using cytelor.Server.Model;

namespace cytelor.Server.Security
{
    /// <summary>
    /// Issues and checks the API's signed tokens.
    /// </summary>
    public interface ISecurityTokenHandler
    {
        Byte[] SecurityKey { get; set; }
        SecurityTokenResource CreateToken(IDictionary<String, Object> claims, Duration lifetime);
        IDictionary<String, Object> ValidateToken(String token);
    }
}
