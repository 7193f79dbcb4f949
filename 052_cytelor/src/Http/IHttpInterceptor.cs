using System;

namespace cytelor.Http
{
    /// <summary>
    /// Used to manipulate data for HTTP requests and their responses.
    /// Performs the intercepting after serialization, but before deserialization.
    /// </summary>
    public interface IHttpInterceptor
    {
        /// <summary>
        /// Called before an HTTP request is sent.
        /// </summary>
        IHttpRequest HandleRequest(IHttpRequest request);

        /// <summary>
        /// Called before an HTTP response is deserialized.
        /// </summary>
        IHttpResponse HandleResponse(IHttpResponse response, Func<IHttpResponse> resend);
    }
}
