namespace cytelor.Http
{
    /// <summary>
    /// Well-known, supported HTTP resource methods.
    /// </summary>
    public static class HttpMethods
    {
        /// <summary>
        /// READ for a resource.
        /// </summary>
        public const string Get = "GET";

        /// <summary>
        /// UPDATE for a resource.
        /// </summary>
        public const string Put = "PUT";

        /// <summary>
        /// CREATE for a resource.
        /// </summary>
        public const string Post = "POST";

        /// <summary>
        /// DESTROY for a resource.
        /// </summary>
        public const string Delete = "DELETE";

        /// <summary>
        /// Partial or complete replace to a resource.
        /// </summary>
        public const string Patch = "PATCH";
    }
}
