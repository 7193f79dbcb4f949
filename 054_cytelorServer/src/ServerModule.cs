/*
 * Prepares the database for the server and sets its bindings. It routes LinqLayer to the kernel's
 * connection string, runs the silent updates, limits outgoing HTTP connections, binds every class
 * in the assembly to its default interface by convention, and then replaces chosen bindings with
 * singletons or factory methods.
 */
using System.Data;
using System.Net;
using Common.Logging;
using LinqLayer;
using Microsoft.AspNet.SignalR.Client;
using Nancy.Hosting.Wcf;
using Ninject;
using Ninject.Extensions.Conventions;
using Ninject.Modules;
using cytelor.Server;
using cytelor.Server.Infrastructure;
using cytelor.Server.Network;
using cytelor.Server.Messaging.WorkerQueue;
using cytelor.Server.Security;

namespace cytelor.Server
{
    public class ServerModule : NinjectModule
    {
        public ServerModule()
        {
        }

        public override void Load()
        {
            // Set before any of the registry reads below, including the API key.
            RegistrySettings.UseFakeReg = true;
            LinqLayer.Utility.ForceOverrideSQLConnectionString(Kernel.Get<IDbConnection>().ConnectionString);
            int cID = (int)LinqLayer.Utility.RunScalar("SELECT fldCompanyID from tblMyCompanyInfo");
            SilentDatabaseUpdate.DoUpdates(true);

            // Allows at most 10 concurrent connections per HTTP endpoint.
            ServicePointManager.DefaultConnectionLimit = 10;

            Kernel.Bind(x => x.FromThisAssembly().SelectAllClasses().BindDefaultInterface());

            // Rebind replaces the convention binding from the line above, making these shared
            // singletons.
            Rebind<IWorkerQueue>().To<WorkerQueue>().InSingletonScope();
            Rebind<IApiAuthenticator>().To<ApiAuthenticator>().InSingletonScope();
            Rebind<INetworkService>().ToMethod(x => new NetworkService(Kernel.Get<IDbConnection>().ConnectionString, Kernel.Get<ILoggerFactoryAdapter>())).InSingletonScope();
            Bind<NancyWcfGenericService>().ToMethod(x => new NancyWcfGenericService(new Bootstrapper(Kernel)));
            Rebind<ISecurityTokenHandler>().ToMethod(x =>
            {
                var handler = Kernel.Get<SecurityTokenHandler>();
                // The registry value is hex text. Whitespace is stripped before it is converted to
                // bytes.
                handler.SecurityKey = RegistrySettings.GetRegistryValue("ApiSecurityKey", "SECURITY_KEY_HEX_PLACEHOLDER").StripWhitespace().FromHex();
                return handler;
            }).InSingletonScope();
            Rebind<IHubService>().ToMethod(x =>
            {
                var hubService = Kernel.Get<HubService>();
                var config = Kernel.Get<IPortalConfig>();
                // Each call to the factory builds a new HubConnection against the configured base
                // URI.
                hubService.ConnectionFactory = () => new HubConnection(config.BaseUri.ToString());
                return hubService;
            } ).InSingletonScope();
        }
    }
}
