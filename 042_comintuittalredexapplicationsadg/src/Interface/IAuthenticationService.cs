using DevDefined.OAuth.Framework;
using Intuit.Spc.Authorization;

namespace com.intuit.talredex.applications.adg.Authentication.Interface
{
    /// <summary>
    /// Interface for IAuthenticationService.
    /// Contract for handling authentication.
    /// </summary>
    public interface IAuthenticationService
    {
        /// <summary>
        /// Gets the user access tokens.
        /// </summary>
        IToken Token { get;}

        /// <summary>
        /// Gets the OAuth client framework.
        /// </summary>
        AuthorizationClient AuthorizationClient { get; }

        /// <summary>
        /// Attempt to log the user in using username, password and realm passed  
        /// </summary>
        IToken Login(string userName, string password, string realmId);

        /// <summary>
        /// Attempt to log the user in using username and password  
        /// </summary>
        IToken Login( string userName, string password);

        /// <summary>
        /// Indicates if the cached OAuth token has expired.
        /// </summary>
        /// <returns>
        /// <code>true</code> if the token has expired, otherwise <code>false</code>.
        /// </returns>
        bool TokenExpired();

        /// <summary>
        /// Invalidates the cached token.
        /// </summary>
        void InvalidateToken();

        /// <summary>
        /// Clears any credentials or session state from memory potentially requiring a new prompt for credentials.
        /// </summary>
        void Logout();

        /// <summary>
        /// Unlike both Login overloads, this takes no user name or password and returns no IToken.
        /// Callers read the result through Token.
        /// </summary>
        void GetAccessTokenWithoutCredentials(); 

        /// <summary>
        /// This has the same signature as IADGAuthentication.OAuth1HeaderForRequest and works from
        /// the same IOAuthRequestContext.
        /// </summary>
        string OAuth1HeaderForRequest(IOAuthRequestContext requestContext);
    }
}
