namespace cytelor.Http
{
    /// <summary>
    /// Provides services for HTTP request authentication.
    /// </summary>
    public interface IHttpAuthenticator
    {
        /// <summary>
        /// Retrieves an authentication token to be used with sessions.
        /// </summary>
        string GetToken();
    }
}
