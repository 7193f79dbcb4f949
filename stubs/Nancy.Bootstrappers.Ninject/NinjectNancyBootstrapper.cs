// Stand-in for Nancy.Bootstrappers.Ninject (not served): a Nancy 1.x bootstrapper that registers
// Nancy's own types and the modules in a Ninject kernel and resolves them from it. The kernel
// serves both the application and the requests: modules are transient and resolved from it. Nancy
// disposes each request's container, so the request is handed an empty kernel that outlives that.
using System;
using System.Collections.Generic;
using System.Linq;
using Nancy.Bootstrapper;
using Nancy.Diagnostics;
using Ninject;

namespace Nancy.Bootstrappers.Ninject
{
    public abstract class NinjectNancyBootstrapper : NancyBootstrapperWithRequestContainerBase<IKernel>
    {
        private readonly IKernel requestContainer = new RequestKernel();
        private bool modulesRegistered;

        protected override IKernel GetApplicationContainer()
        {
            return new StandardKernel();
        }

        protected override void RegisterBootstrapperTypes(IKernel applicationContainer)
        {
            // Transient, so the kernel does not cache the bootstrapper and dispose it (and through it the kernel
            // again) when the application disposes its kernel.
            applicationContainer.Rebind<INancyModuleCatalog>().ToMethod(context => this);
        }

        protected override void RegisterTypes(IKernel container, IEnumerable<TypeRegistration> typeRegistrations)
        {
            foreach (var registration in typeRegistrations)
            {
                container.Unbind(registration.RegistrationType);
                var binding = container.Bind(registration.RegistrationType).To(registration.ImplementationType);
                if (registration.Lifetime == Lifetime.Singleton)
                    binding.InSingletonScope();
            }
        }

        protected override void RegisterCollectionTypes(IKernel container, IEnumerable<CollectionTypeRegistration> collectionTypeRegistrations)
        {
            foreach (var registration in collectionTypeRegistrations)
            {
                container.Unbind(registration.RegistrationType);
                foreach (var implementation in registration.ImplementationTypes)
                {
                    var binding = container.Bind(registration.RegistrationType).To(implementation);
                    if (registration.Lifetime == Lifetime.Singleton)
                        binding.InSingletonScope();
                }
            }
        }

        protected override void RegisterInstances(IKernel container, IEnumerable<InstanceRegistration> instanceRegistrations)
        {
            foreach (var registration in instanceRegistrations)
                container.Rebind(registration.RegistrationType).ToConstant(registration.Implementation);
        }

        protected override IEnumerable<IRequestStartup> RegisterAndGetRequestStartupTasks(IKernel container, Type[] requestStartupTypes)
        {
            return requestStartupTypes.Select(type => (IRequestStartup)container.Get(type)).ToArray();
        }

        protected override IKernel CreateRequestContainer(NancyContext context)
        {
            return requestContainer;
        }

        protected override void RegisterRequestContainerModules(IKernel container, IEnumerable<ModuleRegistration> moduleRegistrationTypes)
        {
            lock (this)
            {
                if (modulesRegistered)
                    return;
                ApplicationContainer.Unbind<INancyModule>();
                foreach (var registration in moduleRegistrationTypes)
                    ApplicationContainer.Bind<INancyModule>().To(registration.ModuleType);
                modulesRegistered = true;
            }
        }

        protected override IEnumerable<INancyModule> GetAllModules(IKernel container)
        {
            return ApplicationContainer.GetAll<INancyModule>();
        }

        protected override INancyModule GetModule(IKernel container, Type moduleType)
        {
            return (INancyModule)ApplicationContainer.Get(moduleType);
        }

        protected override INancyEngine GetEngineInternal()
        {
            return ApplicationContainer.Get<INancyEngine>();
        }

        protected override IDiagnostics GetDiagnostics()
        {
            return ApplicationContainer.Get<IDiagnostics>();
        }

        protected override IEnumerable<IApplicationStartup> GetApplicationStartupTasks()
        {
            return ApplicationContainer.GetAll<IApplicationStartup>();
        }

        protected override IEnumerable<IRegistrations> GetRegistrationTasks()
        {
            return ApplicationContainer.GetAll<IRegistrations>();
        }

        /// <summary>A request's container: nothing is bound in it, and Nancy's Dispose after each request leaves it usable.</summary>
        private class RequestKernel : StandardKernel
        {
            public RequestKernel() : base(new NinjectSettings { LoadExtensions = false }) { }

            public override void Dispose(bool disposing) { }
        }
    }
}
