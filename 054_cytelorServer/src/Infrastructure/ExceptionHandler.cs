/*
 * Adds an "Application-Status: ready" header to every response. Unhandled exceptions are turned
 * into a logged 500 reply with a JSON body. The bootstrapper registers the one-argument overload
 * on AfterRequest and the two-argument overload on OnError.
 */
using Common.Logging;
using System;
using Nancy;
using Nancy.ModelBinding;
using Nancy.Responses;
using Nancy.Serialization.JsonNet;

namespace cytelor.Server.Infrastructure
{
    public class ExceptionHandler
    {
        private readonly ILog logger;
        private JsonNetSerializer serializer = new JsonNetSerializer(new Newtonsoft.Json.JsonSerializer());

        public ExceptionHandler(ILoggerFactoryAdapter loggerFactory)
        {
            this.logger = loggerFactory.GetLogger(GetType());
        }

        public void Handle(NancyContext context)
        {
            AddStatusHeader(context.Response);
        }

        /// <summary>
        /// Logs the method, URL and exception at Fatal level, then replies 500 with a body shaped
        /// like {"Message":{"result":"&lt;exception message&gt;"}}.
        /// </summary>
        public Response Handle(NancyContext context, Exception error)
        {
            logger.Fatal($"Request '{context.Request.Method} {context.Request.Url}' failed with an unhandled exception.", error);

            var response = new JsonResponse(new { Message = new { result = error.Message } }, serializer);
            response.StatusCode = HttpStatusCode.InternalServerError;

            AddStatusHeader(response);
            return response;
        }

        /// <summary>
        /// A header that is already present is left unchanged, so any other value set earlier in
        /// the request is kept.
        /// </summary>
        private void AddStatusHeader(Response response)
        {
            // workers use 'application-status' header to determine health
            // if we didn't explicitly add this here, HTTP errors would result in mark this child worker as "busy"
            if (!response.Headers.ContainsKey("Application-Status"))
                response.Headers.Add("Application-Status", "ready");
        }
    }
}
