/*
 * Sets up the Ninject container. Every class in this assembly is first bound by convention to its
 * default interface. Three of those bindings are then replaced with single shared instances: the
 * authentication cache, the transport listener and the HTTP kill switch.
 */
namespace AlneBex.Client.Composition
{
    using System;

    using Authentication;

    using Common.Logging;

    using Extensions;

    using Ninject;
    using Ninject.Extensions.Conventions;
    using Ninject.Modules;

    using Relay.KillSwitch;

    using Threading;

    using Transport;

    public class MainModule : NinjectModule
    {
        public override void Load()
        {
            // The convention binding has to come first, because each Rebind below replaces the
            // binding it created for that interface.
            Kernel.Bind(x => x.FromThisAssembly().SelectAllClasses().BindDefaultInterface());
            
            // The cache receives a factory for IAuthClient rather than an instance, so it can
            // resolve clients whenever it needs them.
            Rebind<IAuthenticationCache>().ToMethod(
                ctx => { return new AuthenticationCache(ctx.Kernel.Get<Func<IAuthClient>>()); })
                .InSingletonScope();

            // The listener receives factories for token sources and connections, so it can create
            // them on demand on each Listen and for each accepted client.
            Rebind<ITransportListener>().ToMethod(
                ctx =>
                    {
                        return new TransportListener(
                            ctx.Kernel.Get<Func<ICancellationTokenSource>>(),
                            ctx.Kernel.Get<Func<ITransportConnection>>(),
                            ctx.Kernel.Get<ILoggerFactoryAdapter>());
                    }).InSingletonScope();

            Rebind<IHttpKillSwitch>().To<HttpKillSwitch>().InSingletonScope();
        }
    }
}
