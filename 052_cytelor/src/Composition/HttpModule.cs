/*
 * Registers the shared IHttpClient, one per kernel, built from a kernel-resolved HttpClient with
 * bearer-token and not-found interceptors attached. It also forces TLS 1.2 for the whole process
 * when that instance is first created.
 */
using cytelor.Http;
using Ninject;
using Ninject.Modules;
using cytelor.Logging;
using Common.Logging;
using NodaTime;
using LinqLayer;
using cytelor.ObjectMapping;
using AutoMapper;
using cytelor.Business;
using cytelor.Data;
using NLog;
using NLog.Config;
using NLog.Targets;
using Ninject.Extensions.Conventions;

namespace cytelor.Composition
{
    public class HttpModule : NinjectModule
    {
        private readonly IHttpAuthenticator auth;

        public HttpModule(IHttpAuthenticator auth)
        {
            this.auth = auth;
        }

        public override void Load()
        {
            Rebind<IHttpClient>()
                .ToMethod((x)=> {
                    var logAdapter = Kernel.Get<ILoggerFactoryAdapter>();
                    System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12;
                    var client = Kernel.Get<HttpClient>();
                    // Order matters here: HttpClient runs request interceptors from last added to
                    // first and response interceptors from first to last, so the bearer
                    // interceptor handles each response before the not-found one.
                    client.Interceptors.Add(new BearerTokenAuthenticationInterceptor(logAdapter, auth));
                    client.Interceptors.Add(new ReturnNullWhenNotFoundInterceptor());
                    return client;
                })
                .InSingletonScope();
        }
    }
}
