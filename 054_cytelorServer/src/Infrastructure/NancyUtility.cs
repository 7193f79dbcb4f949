/*
 * Gives Nancy modules a per-request business context and a model handler.
 */
using System;
using Nancy;
using cytelor.Server.Business;

namespace cytelor.Server.Infrastructure
{
    public class NancyUtility : INancyUtility
    {
        private readonly Func<INancyBusinessContext> contextFactory;

        public NancyUtility(Func<INancyBusinessContext> contextFactory)
        {
            this.contextFactory = contextFactory;
        }

        /// <summary>
        /// Calls the factory for a new context on each call and initializes it with the request
        /// before returning it.
        /// </summary>
        public IBusinessContext BeginWork(NancyContext context)
        {
            var state = contextFactory();
            state.Initialize(context);
            return state;
        }

        public IModelHandler GetModelHandler(NancyModule module)
        {
            return new NancyModelHandler(module);
        }
    }
}
