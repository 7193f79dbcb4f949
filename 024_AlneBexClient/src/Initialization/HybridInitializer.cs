/*
 * Builds and initializes a transport client for one company using a new Ninject kernel loaded from
 * the app domain's assemblies. Auth is initialized from the company settings, Azure resources from
 * auth, and discovered message handlers are registered before the transport itself is initialized.
 */
using Ninject;
using AlneBex.Bootstrapper;
using AlneBex.Client.Authentication;
using AlneBex.Client.Azure;
using AlneBex.Client.Configuration;
using AlneBex.Client.Transport;
using AlneBex.ServiceModel.Transport;
using System;
using System.Linq;
using System.Reflection;

namespace AlneBex.Client.Initialization
{
    public static class HybridInitializer
    {
        public static ITransportClient CreateTransportForVELVINIX(TransportClientType transportClientType, string companyName, string CID, string AppTitle, string Version)
        {
            ITransportClient transport = null;

            // Blank or whitespace values return null before any kernel is built.
            if (string.IsNullOrWhiteSpace(companyName) || string.IsNullOrWhiteSpace(CID))
                return transport;

            var kernel = new StandardKernel();

            // Dynamic assemblies and those with "Ninject" in their full name are excluded from
            // both module loading and handler scanning.
            var assemblies = AppDomain.CurrentDomain.GetAssemblies()
                .Where(x => !x.IsDynamic && !x.FullName.Contains("Ninject"));
            kernel.Load(assemblies);

            AlneBexBootstrapper.ConfigureLogger(kernel);
            AlneBexBootstrapper.ConfigureMapper(kernel);

            var auth = kernel.Get<IAuthClient>();
            var azure = kernel.Get<IAzureResources>();
            transport = kernel.Get<ITransportClient>();

            var companyConfiguration = new CompanyConfiguration
            {
                CId = CID,
                CompanyName = companyName
            };

            auth.Initialize(companyConfiguration);
            azure.Initialize(auth);

            // Handlers are resolved through the kernel so their dependencies get injected.
            foreach (var handler in assemblies.SelectMany(x => x.GetTypes().Where(y => y.IsClass && typeof(ITransportMessageHandler).IsAssignableFrom(y))))
            {
                var instance = (ITransportMessageHandler)kernel.Get(handler);
                transport.Register(instance);
            }

            transport.Initialize(azure, transportClientType, AppTitle, Version);

            return transport;
        }
    }
}
