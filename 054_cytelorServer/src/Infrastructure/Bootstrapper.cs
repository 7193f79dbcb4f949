/*
 * Builds the Nancy application on a Ninject kernel passed in from outside. It removes Nancy's
 * status-code handlers and attaches the exception handler and gzip compression to the request
 * pipelines.
 */
using Nancy;
using Nancy.Bootstrapper;
using Nancy.Bootstrappers.Ninject;
using Nancy.Conventions;
using Ninject;

namespace cytelor.Server.Infrastructure
{
    public class Bootstrapper : NinjectNancyBootstrapper
    {
        private readonly IKernel kernel;

        protected override NancyInternalConfiguration InternalConfiguration
        {
            get
            {
                return NancyInternalConfiguration.WithOverrides(config =>
                {
                    // With no status-code handlers, Nancy never swaps an error status for its own
                    // page, so the JSON bodies built by the handlers reach the client as they are.
                    config.StatusCodeHandlers.Clear();
                });
            }
        }

        public Bootstrapper(IKernel kernel)
        {
            this.kernel = kernel;
        }

        protected override IKernel GetApplicationContainer()
        {
            return kernel;
        }

        protected override void ApplicationStartup(IKernel container, IPipelines pipelines)
        {
            base.ApplicationStartup(container, pipelines);

            // The exception handler goes on AfterRequest as well as OnError, so successful
            // responses and error responses both get the status header.
            var exceptions = container.Get<ExceptionHandler>();
            pipelines.AfterRequest.AddItemToEndOfPipeline(exceptions.Handle);
            pipelines.OnError.AddItemToEndOfPipeline(exceptions.Handle);

            // Added last, so compression wraps the body after every earlier after-request step has
            // run.
            var gzip = container.Get<GZipHandler>();
            pipelines.AfterRequest.AddItemToEndOfPipeline(gzip.Compress);
        }
    }
}
