namespace cytelor.Http
{
    /// <summary>
    /// Well-known, supported content types.
    /// </summary>
    public static class ContentTypes
    {
        /// <summary>
        /// Denotes plain text.
        /// </summary>
        public const string Text = "text/plain";

        /// <summary>
        /// Denotes url-encoded form contents.
        /// </summary>
        public const string FormUrlEncoded = "application/x-www-form-urlencoded";

        /// <summary>
        /// Denotes content as JSON.
        /// </summary>
        public const string Json = "application/json";

        /// <summary>
        /// Denotes octet binary content (i.e., files, images).
        /// </summary>
        public const string Binary = "application/octet-stream";
    }
}
