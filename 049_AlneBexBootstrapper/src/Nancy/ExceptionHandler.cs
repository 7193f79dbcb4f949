/*
 * Runs in Nancy's pipelines and marks every response with an "Application-Status: ready" header.
 * When a request throws, it replaces the response with a JSON 500 body that holds only the
 * exception message.
 */
using System;
using Nancy;
using Newtonsoft.Json;
using Nancy.Responses;

namespace AlneBex.Bootstrapper.Nancy
{
    public class ExceptionHandler
    {
        private JsonNetSerializer serializer;
        public ExceptionHandler()
        {
            serializer = new JsonNetSerializer(new JsonSerializer());
        }
        public void Handle(NancyContext context)
        {
            this.AddStatusHeader(context.Response);
        }

        /// <summary>
        /// Only error.Message is serialized, so the stack trace and inner exceptions stay out of
        /// the response body.
        /// </summary>
        public Response Handle(NancyContext context, Exception error)
        {
            var response = new JsonResponse(new { Error = new { Message = error.Message } }, serializer)
            {
                StatusCode = HttpStatusCode.InternalServerError
            };

            this.AddStatusHeader(response);

            return response;
        }

        /// <summary>
        /// Checks for the header first, so running twice on one response adds it only once.
        /// </summary>
        private void AddStatusHeader(Response response)
        {
            if (!response.Headers.ContainsKey("Application-Status"))
            {
                response.Headers.Add("Application-Status", "ready");
            }
        }
    }
}
