using DevDefined.OAuth.Framework;

namespace com.intuit.talredex.applications.adg.Authentication.Interface
{
    using com.intuit.talredex.applications.adg.Authentication.Implementation;

    /// <summary>
    /// Interface for Authentication
    /// This interface provides the contract for managing authentication against the data gateway.
    /// </summary>
    public interface IADGAuthentication
    {
        /// <summary>
        /// Attempts to log the user in using the given credentials.
        /// </summary>
        IToken Login( ICredentials credentials);

        /// <summary>
        /// Explicitly clears the user's logged in state
        /// </summary>
        void Logout();

        /// <summary>
        /// Gets the OAuth access tokens.
        /// </summary>
        IToken Token { get; }

        /// <summary>
        /// Gets or sets the authentication service instance for data storage and network communication.
        /// </summary>
        IAuthenticationService AuthenticationService { get; set; }

        /// <summary>
        /// Gets or sets the saved credentials.
        /// </summary>
        Credentials SavedCredentials { get; set; }

       
        /// <summary>
        /// The mode is passed in, so the caller chooses which AuthenticationModeType the check
        /// applies to.
        /// </summary>
        bool IsAuthenticated(AuthenticationModeType authModeType);

        /// <summary>
        /// This builds an OAuth 1 header value from the method, URL and parameters carried by
        /// requestContext.
        /// </summary>
        string OAuth1HeaderForRequest(IOAuthRequestContext requestContext);
    }

}
