/*
 * Configures Nancy on the kernel the application already built, so modules resolve from the same
 * bindings. It removes Nancy's status code handlers, then adds the exception handler and gzip
 * compression to the request pipelines.
 */
using Ninject;
using Nancy.Bootstrappers.Ninject;
using Nancy;
using Nancy.TinyIoc;
using Newtonsoft.Json;
using Nancy.Bootstrapper;

namespace AlneBex.Bootstrapper.Nancy
{
    public class NancyBootstrapper : NinjectNancyBootstrapper
    {
        private readonly IKernel kernel;

        /// <summary>
        /// Clearing StatusCodeHandlers means no built-in handler replaces the responses made here,
        /// such as the JSON 500 from ExceptionHandler.
        /// </summary>
        protected override global::Nancy.Bootstrapper.NancyInternalConfiguration InternalConfiguration
        {
            get
            {
                return global::Nancy.Bootstrapper.NancyInternalConfiguration.WithOverrides((config) =>
                {
                    config.StatusCodeHandlers.Clear();
                });
            }
        }
        public NancyBootstrapper(IKernel kernel)
        {
            this.kernel = kernel;
        }
        protected override void ApplicationStartup(IKernel container, IPipelines pipelines)
        {
            base.ApplicationStartup(container, pipelines);
            // The order matters: the status header is added after the request before gzip wraps
            // the body writer, since both are added to the end of AfterRequest.
            var handler = kernel.Get<ExceptionHandler>();
            pipelines.AfterRequest.AddItemToEndOfPipeline(handler.Handle);
            pipelines.OnError.AddItemToEndOfPipeline(handler.Handle);

            var gzipHandler = kernel.Get<GZipHandler>();
            pipelines.AfterRequest.AddItemToEndOfPipeline(gzipHandler.Compress);
        }
        protected override IKernel GetApplicationContainer()
        {
            return kernel;
        }
    }
}
