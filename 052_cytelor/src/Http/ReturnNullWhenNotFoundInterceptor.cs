/*
 * Leaves requests untouched and turns a 404 answer to a GET into a 200 with an empty body, so
 * callers read no content instead of an error.
 */
using System;
using System.Net;

namespace cytelor.Http
{
    public class ReturnNullWhenNotFoundInterceptor : IHttpInterceptor
    {
        public IHttpRequest HandleRequest(IHttpRequest request)
        {
            return request;
        }

        public IHttpResponse HandleResponse(IHttpResponse response, Func<IHttpResponse> resend)
        {
            if (response.Request.Method == "GET" && response.StatusCode == HttpStatusCode.NotFound)
            {
                response.StatusCode = HttpStatusCode.OK;
                // With HttpResponse, this assignment also disposes the original error body.
                response.Body = System.IO.Stream.Null;
            }

            return response;
        }
    }
}
