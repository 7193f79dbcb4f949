namespace cytelor.Http
{
    /// <summary>
    /// Common HTTP envelope headers used for a request/response context.
    /// </summary>
    public static class HttpHeaders
    {
        /// <summary>
        /// Indicates the data types the client will accept.
        /// </summary>
        public const string Accept = "Accept";

        /// <summary>
        /// Header that carries the token from IHttpAuthenticator.GetToken.
        /// </summary>
        public const string Authorization = "Authorization";
    }
}
