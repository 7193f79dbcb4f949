/*
 * Issues and checks signed bearer tokens for employees. GenerateAuthResponseForUser builds an
 * HMAC-SHA256 token, keyed by the employee's stored GUID, with four claims and an eight-hour
 * expiry. Validate takes the token from the AdditionalAuthHeader request header and reads its
 * claims unverified through GetUserIdentity, only to find the employee. It then rebuilds the same
 * key from that employee's stored credentials and only then checks signature, issuer, audience and
 * lifetime. The claim names written at issue must match the ones GetUserIdentity reads, and the
 * stored key must be unchanged between issue and validation.
 */
using OTAPI.Module.Authenticate.Entity;
using System;
using System.Collections.Generic;
using System.IdentityModel.Tokens.Jwt;
using System.Linq;
using System.Security.Claims;
using System.Threading;
using Microsoft.IdentityModel.Tokens;
using Nancy;
using OTAPI.Module.Security;
using System.Text;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Employee;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.Security;
using AlneBex.Client.OData;
using OTAPI.Module.Services.Employee;

namespace OTAPI.Module.Authenticate
{
  /// <summary>
  /// Issues and validates JWT bearer tokens.
  /// </summary>
  //------------------------------------------------------------------------
  internal static class JwtBearerAuthentication
  {
    /// <summary>
    /// One handler is shared by every call of this static class, both for writing tokens and for
    /// validating them.
    /// </summary>
    private static JwtSecurityTokenHandler _tokenHandler = new JwtSecurityTokenHandler();

    #region Generate token key

    /// <summary>
    /// To generate Auth Token for user.
    /// </summary>
    /// <param name="user">The user.</param>
    /// <param name="accountNumber">The account number.</param>
    //------------------------------------------------------------------------
    public static AuthResponseModel GenerateAuthResponseForUser(EmployeeModel user, string accountNumber)
    {
      AuthCredentialsModel authCredentialsModel = user.Credentials;

      var tokenExpires = TimeSpan.FromHours(8);

      // The key bytes are the UTF-8 encoding of the GUID's default 36-character text form, so the
      // key is 36 bytes long; Validate builds it the same way from the stored GUID, or the
      // signature check fails.
      var key = new SymmetricSecurityKey(Encoding.UTF8.GetBytes(authCredentialsModel.TokenKey.ToString()));

      SigningCredentials _signingCredentials = new SigningCredentials(key, SecurityAlgorithms.HmacSha256Signature);

      // GetUserIdentity reads these four claim types back by exact name; renaming or dropping one
      // makes it throw for every token issued afterwards.
      var claims = new List<Claim>
      {
        new Claim("Login_Email", authCredentialsModel.Login),
        new Claim("User_Id", authCredentialsModel.Id.ToString()),
        new Claim("Company_Id", authCredentialsModel.CompanyId.ToString()),
        new Claim("Account_Number", accountNumber)
      };

      // "Custom" is the authentication type, and a ClaimsIdentity with a non-empty type reports
      // IsAuthenticated as true.
      ClaimsIdentity claimsIdentity = new ClaimsIdentity(claims, "Custom");

      // Expiry is eight hours from issue: a token written at 09:00 UTC carries an expiry of 17:00
      // UTC, and the same instant is returned in ExpirationUtcDateTime.
      var tokenLifetime = DateTime.UtcNow.Add(tokenExpires);

      // Audience and issuer come from SecureAccessPolicy, the same values Validate checks against,
      // so changing them on one side alone rejects every token.
      var securityTokenDescriptor = new SecurityTokenDescriptor
      {
        Audience = SecureAccessPolicy.JWTAudience,
        Issuer = SecureAccessPolicy.JWTIssuer,
        Subject = claimsIdentity,
        SigningCredentials = _signingCredentials,
        Expires = tokenLifetime
      };

      var securityToken = _tokenHandler.CreateToken(securityTokenDescriptor);

      // WriteToken produces the compact dot-separated string that clients send back after the
      // "Bearer " prefix.
      var t = _tokenHandler.WriteToken(securityToken);

      AuthResponseModel authResposne = new AuthResponseModel()
      {
        Id = authCredentialsModel.Id,
        Name = user.FullName,
        Token = t,
        ExpirationUtcDateTime = tokenLifetime,
        TokenType = "Bearer"
      };

      return authResposne;
    }

    #endregion

    #region Validate token

    /// <summary>
    /// To validate the token Information.
    /// </summary>
    /// <param name="context">The NancyContext.</param>
    /// <param name="employeeService">Holds the key stored with the employee at sign-in.</param>
    /// <param name="checkLifetime">False for a refresh, which takes an expired token too.</param>
    //------------------------------------------------------------------------
    public static ClaimsPrincipal Validate(NancyContext context, IEmployeeService employeeService, bool checkLifetime = true)
    {
      // Both steps run outside the try below, so a missing header (InvalidRequestException), an
      // absent claim or a non-numeric id surfaces as an exception rather than a null return.
      var token = FetchFromHeader(context);

      // The claims are read before any signature check; the user id only chooses whose key to
      // verify with, and nothing is published until ValidateToken succeeds.
      var user = GetUserIdentity(token);

      // The key (and the password) are the ones stored with the employee at sign-in: the token carries neither.
      var employee = employeeService.GetEmployees(context).FirstOrDefault(x => x.Id == user.UserId);
      // A null return means authentication failed: no employee has that id, or no key is stored
      // for it.
      if (employee == null || employee.Credentials.TokenKey == Guid.Empty)
      {
        return null;
      }
      // Filled from the stored record so that later code sees them through context.CurrentUser.
      user.TokenKey = employee.Credentials.TokenKey;
      user.Password = employee.Credentials.EncryptedPassword;

      var key = new SymmetricSecurityKey(Encoding.UTF8.GetBytes(employee.Credentials.TokenKey.ToString()));

      // LifetimeValidator replaces the library's own lifetime check. With checkLifetime false it
      // always passes, so an expired but correctly signed token still validates; otherwise
      // ValidateLifetime decides.
      TokenValidationParameters _tokenValidationParams = new TokenValidationParameters()
      {
        ValidAudience = SecureAccessPolicy.JWTAudience,
        ValidIssuer = SecureAccessPolicy.JWTIssuer,
        IssuerSigningKey = key,
        RequireSignedTokens = true,
        ValidateLifetime = true,
        ValidateIssuer = true,
        LifetimeValidator = (notBefore, expires, t, p) => !checkLifetime || ValidateLifetime(notBefore, expires, t, p),
        RequireExpirationTime = true
      };

      try
      {
        // ValidateToken throws on a bad signature, wrong issuer or audience, a malformed token or
        // a failed lifetime check; the principal it returns is built from the token's claims.
        var principal = _tokenHandler.ValidateToken(token, _tokenValidationParams, out SecurityToken t);
        // Context and thread are set only after validation succeeds, so a failed call leaves both
        // untouched.
        context.CurrentUser = user;
        Thread.CurrentPrincipal = principal;
        return principal;
      }
      catch (Exception)
      {
        // Every ValidateToken failure is reported the same way as an unknown employee.
        return null;
      }
    }

    /// <summary>
    /// Validates the lifetime of the token.
    /// </summary>
    /// <param name="notBefore">Not before.</param>
    /// <param name="expires">Expires.</param>
    /// <param name="securityToken">The security token.</param>
    /// <param name="validationParameters">The validation parameters.</param>
    //------------------------------------------------------------------------
    private static bool ValidateLifetime(DateTime? notBefore, DateTime? expires, SecurityToken securityToken, TokenValidationParameters validationParameters)
    {
      // Only the expiry matters: notBefore is ignored and there is no skew margin. A token
      // expiring at 17:00:00 UTC is rejected from that instant on, and a token with no expiry
      // fails.
      if (expires != null)
      {
        if (DateTime.UtcNow < expires)
        {
          return true;
        }
      }
      return false;
    }

    #endregion

    #region Get the user properties from the token

    /// <summary>
    /// Fetches from header.
    /// </summary>
    /// <param name="context">The context.</param>
    /// <exception cref="InvalidRequestException"></exception>
    //------------------------------------------------------------------------
    public static string FetchFromHeader(NancyContext context)
    {
      string token = null;
      string authorization = context.Request.Headers["AdditionalAuthHeader"].FirstOrDefault() ?? string.Empty;

      // The match is case-sensitive: "Bearer abc" yields "abc" and extra spaces after the prefix
      // are trimmed, while "bearer abc" or a missing header leaves token null and throws below.
      if (authorization.StartsWith("Bearer "))
      {
        token = authorization.Substring("Bearer ".Length).Trim();
      }

      // This also rejects "Bearer " followed only by whitespace.
      if (string.IsNullOrWhiteSpace(token))
      {
        throw new InvalidRequestException("Authorization header must be provided for API Module.");
      }

      return token;
    }

    /// <summary>
    /// Gets the user identity.
    /// </summary>
    /// <param name="token">The token.</param>
    //------------------------------------------------------------------------
    public static UserEntity GetUserIdentity(string token)
    {
      // The constructor only decodes the token; no signature or expiry is checked here, so these
      // values are unverified at this point.
      JwtSecurityToken jwtSecurityToken = new JwtSecurityToken(token);
      // If a claim is absent, FirstOrDefault returns null and reading Value throws
      // NullReferenceException; int.Parse throws FormatException for a non-numeric id.
      var userId = int.Parse(jwtSecurityToken.Claims.FirstOrDefault(m => m.Type == "User_Id").Value);
      var loginEmail = jwtSecurityToken.Claims.FirstOrDefault(m => m.Type == "Login_Email").Value;
      var companyId = int.Parse(jwtSecurityToken.Claims.FirstOrDefault(m => m.Type == "Company_Id").Value);
      var accountNumber = jwtSecurityToken.Claims.FirstOrDefault(m => m.Type == "Account_Number").Value;

      // TokenKey, Password and Claims are left unset here; Validate fills the first two from the
      // employee record.
      UserEntity user = new UserEntity() { UserId = userId, LoginEmail = loginEmail, CompanyId = companyId, AccountNumber = accountNumber };

      return user;
    }

    #endregion
  }
}
